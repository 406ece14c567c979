' Builds one display line for a tray notification list: a label for the time since dReceivedDate,
' preceded by the folder's path and kept within about 60 characters. Callers fill the public
' fields before calling GetRow. GetMin turns a date into a comparable minute count, and the
' difference between two counts chooses the label. Older items use whole calendar days, and
' GetFolderPath supplies the path text.
Imports Redemption

Public Class FTTryIconForUpdate
    Public FolderID As String
    Public txtName As String
    Public dReceivedDate As Date
    Public StoreID As String
    Public Function GetRow() As String
        Dim min As Integer
        Dim vRow As String
        Dim objFolder As RDOFolder = Nothing
        On Error GoTo mTryIconForUpdate_GetRow_Error
        Dim txtPath As String
        Dim lChar As Short
        Dim frPath As String
        Dim iDays As Integer
        ' Elapsed minutes are made absolute; received at 10:15 and shown at 11:40 the same day
        ' gives 85.
        min = GetMin(Now()) - GetMin(dReceivedDate)
        If min < 0 Then min = min * -1
        ' Whole calendar days between the dates, so the day before yesterday counts 2 at any hour.
        iDays = (Now.Date - dReceivedDate.Date).Days
        If min < 60 Then
            vRow = "   [" & min & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label1") & "]"
        ElseIf min > 59 And min < 120 Then
            ' min / "60.00" yields a number whose first two characters give the whole hours for 60
            ' to 719 minutes. For 85, that is "1.", 1 hour, leaving 25 minutes; 150 gives 2 and
            ' 30.
            vRow = "   [" & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label2") & min - (Left(min / (60).ToString("00.00"), 2) * 60) & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label1") & "]"
        ElseIf min < 720 Then
            vRow = "   [" & min \ 60 & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label3") & min - (Left(min / (60).ToString("00.00"), 2) * 60) & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label1") & "]"
        ElseIf min > (24 * 60 * 6) Then
            vRow = "   [" & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label7") & "]"
        ElseIf Now.ToString("dd") = dReceivedDate.ToString("dd") Then
            vRow = "   [" & min \ 60 & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label4") & "]"
        ElseIf iDays = 1 Then
            vRow = "   [" & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label5") & "]"
        ElseIf iDays > 1 And iDays < 7 Then
            vRow = "   [" & iDays & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label6") & "]"
        ElseIf iDays >= 7 Or iDays < 0 Then
            vRow = "   [" & FTApplication.GetLocalizedText("clsTryIconForUpdate", "Label7") & "]"
        Else
            GetRow = ""
            Exit Function
        End If
        objFolder = FTApplication.RDOSession.GetFolderFromID(FolderID)
        txtPath = FTHelper.GetFolderPath(objFolder)
        ' For a path of the form "\\Mailbox\Inbox\Sub", the first two characters are skipped and
        ' the text from the next backslash ("\Inbox\Sub") is measured with the label against the
        ' 60-character limit.
        If Len(vRow) + Len(Mid$(Mid$(txtPath, 3), InStr(Mid$(txtPath, 3), "\"))) > 60 Then
            lChar = 60 - Len(vRow) - 3
            ' The last 57-minus-label characters are kept, cut at their first backslash, with
            ' "..." prefixed.
            frPath = "..." & Mid$(Right(txtPath, CInt(lChar)), InStr(Right(txtPath, CInt(lChar)), "\"))
            vRow = frPath & vRow
        Else
            ' The short case drops everything up to the first backslash after the first two
            ' characters, giving "Inbox\Sub   [..]".
            vRow = Mid$(Mid$(txtPath & vRow, 3), InStr(Mid$(txtPath & vRow, 3), "\") + 1)
        End If
        GetRow = vRow
        objFolder = Nothing
        Exit Function
mTryIconForUpdate_GetRow_Error:
        FTErrorLogger.Log(Err, Err.Description, "clsTryIconForUpdate_GetRow()", " Line = " & Erl)
    End Function

    ''' <summary>
    ''' Day, hour and minute are weighted in minutes, with months counted as 30 days and years as
    ''' 360, so the count serves for comparisons rather than as an exact timestamp. Seconds are
    ''' ignored, and an error leaves 0.
    ''' </summary>
    Private Function GetMin(ByRef dTime As Date) As Integer
        On Error Resume Next
        GetMin = (Mid$(dTime.ToString("dd HH:mm:ss"), 1, 2) * 24 * 60) + (Mid$(dTime.ToString("dd HH:mm"), 4, 2) * 60) + (Mid$(dTime.ToString("dd HH:mm"), 7, 2)) + (dTime.ToString("yyyy") * 360 * 24 * 60) + (dTime.ToString("MM") * 30 * 24 * 60)
    End Function
End Class
