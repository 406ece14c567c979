' Shares free/busy files by mail. Send checks the ShareFreeBusy registry flag and asks FTFreeBusy
' whether the user's own file changed. It then zips the file into a temporary SHL-named file and
' hands one BCC draft per listed user to SafeSend. Receive takes a file extracted from an incoming
' mail and accepts only names ending in .vfb. It registers an unknown sender after the user
' agrees, copies the file into the read directory under the sender's local address part and
' records the date.
Imports Redemption
Public Class FTSendReceiveFB
    ''' <summary>
    ''' Creates the mail in Drafts with the address in BCC and attaches the file at sFilePath. The
    ''' mail is saved before it is passed to SafeSend.
    ''' </summary>
    Private Sub CreateDraft(ByVal eMail As String, ByVal sFilePath As String)
        Try
            Dim oRDOMail As RDOMail
            Dim msgSub As String

            ' msgSub starts as Nothing, which concatenates as empty: prefix "FB" and subject
            ' "Update" give "FB Update", and no prefix gives "Update".
            If FTApplication.TechMailSubjectPrefix <> "" Then msgSub = FTApplication.TechMailSubjectPrefix & " "

            msgSub = msgSub & FTApplication.TechMailSubject

            oRDOMail = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderDrafts).Items.Add
            With oRDOMail
                .BCC = eMail
                .Subject = msgSub
                ' The body is assembled from localized fragments around the application title; the
                ' trial page name uses "try" when Title is "ShareO" and "trytrial" otherwise.
                .Body = FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodya") & " " & FTApplication.Title & " " & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyb") & vbCr & vbLf & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyc") & vbCr & vbLf & vbCr & vbLf & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyd") & vbCr & vbLf & FTApplication.Title & " " & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodye") & vbCr & vbLf & vbCr & vbLf & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyf") & " " & FTApplication.Title & " " & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyg") & vbCr & vbLf & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyh") & FTApplication.Title & ".vendorsite.example/" & IIf(FTApplication.Title = "ShareO", "try", "trytrial") & "_" & FTApplication.Title & ".asp" & vbCr & vbLf & vbCr & vbLf & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyi") & vbCr & vbLf & msgSub & " " & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyj") & vbCr & vbLf & vbCr & vbLf & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyk") & FTApplication.Title & ".vendorsite.example " & FTApplication.GetLocalizedText("clsSendReceiveFB", "redm.bodyl")
                .Attachments.Add(sFilePath)
                .Save()
                FTApplication.CurrentApplication.SafeSend(oRDOMail, False)
                oRDOMail = Nothing
            End With

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Mails the user's own free/busy file to each colleague in FreeBusyTime when sharing free/busy
    ''' is on, and only if the file changed since the last send unless bForce is set.
    ''' </summary>
    Public Sub Send(ByVal bForce As Boolean)
        Try
            If Not IsSharedFB() Then Exit Sub
            Dim MyFB As New FTFreeBusy()
            If Not MyFB.IsModifiedFile() And Not bForce Then Exit Sub
            Dim vfbPath As String = MyFB.GetVFBFilePath()
            If vfbPath = "" Then Exit Sub
            ' The loop below reads rows from 1 and takes column 2 as the address, so row 0 is not
            ' mailed. A Nothing result means there is nobody to send to.
            Dim users(,) As String = MyFB.GetAllUsers(MyFB.CountUsers())
            If users Is Nothing Then Exit Sub
            ' Sent as FTUpdateMail sends a storage file, zipped into an SHL file, which is what the
            ' receiving side takes in.
            Dim zipPath As String = FTApplication.PersonalDir & FTHelper.TemporalFolderName(FTHelper.TempType.ch_Sending) & "SHL" & IO.Path.GetFileNameWithoutExtension(vfbPath) & "." & FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "Extension", "txt")
            ' Any result other than NO_ERROR abandons the send before any draft is made.
            If FTApplication.Zip.Zip(zipPath, New List(Of String) From {vfbPath}, "", 0) <> VelveVik.SecurityEdition.eErrors.NO_ERROR Then Exit Sub
            For i As Integer = 1 To UBound(users, 1)
                CreateDraft(users(i, 2), zipPath)
            Next
            ' The zip is deleted only after every draft has been created and saved with it
            ' attached.
            Kill(zipPath)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    Private Function IsSharedFB() As Boolean
        Try
            ' The registry string is converted to Boolean ("1" gives True, "0" gives False). A
            ' value that cannot be converted throws, gets logged, and leaves the result False.
            IsSharedFB = FTApplication.Registry.GetValue(FTApplication.RegistryPath, "ShareFreeBusy", "0")
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function
    ''' <summary>
    ''' tempDir is the full path of the extracted file. The function returns True when the file was
    ''' stored, or at once for ShareContacts. It returns False when the user declines, the name is
    ''' rejected, or an error is logged, and also for non-.vfb names, which exit with the default.
    ''' </summary>
    Public Function Receive(ByVal tempDir As String, ByVal eMail As Redemption.RDOMail) As Boolean
        Try
            Dim sNameParts() As String
            Dim userEmail As String = ""
            Dim mail() As String
            Dim MyFB As FTFreeBusy
            sNameParts = Split(tempDir, ".")
            ' The last dot-separated part is compared case-insensitively, so "bob.VFB" passes; a
            ' path without a dot is compared whole.
            If StrComp(sNameParts(UBound(sNameParts)), "vfb", vbTextCompare) <> 0 Then Exit Function
            ' ShareContacts reports the file as handled without storing it.
            If FTApplication.Title = "ShareContacts" Then Return True
            userEmail = eMail.Sender.SMTPAddress
            MyFB = New FTFreeBusy()
            Dim MB As Short
            ' For an unknown sender the user is asked first. A No answer, or an address that
            ' AccountExist reports, stores nothing; otherwise the sender is added with today's
            ' date.
            If Not MyFB.UserExist(userEmail) Then

                MB = MsgBox(FTApplication.GetLocalizedText("clsSendReceiveFB", "msgbox1a") & " " & userEmail & " " & FTApplication.GetLocalizedText("clsSendReceiveFB", "msgbox1b"), MsgBoxStyle.Information + MsgBoxStyle.YesNo, FTApplication.GetLocalizedText("clsSendReceiveFB", "msgbox1c"))
                If MB = vbYes Then
                    If MyFB.AccountExist(userEmail) Then
                        MsgBox(FTApplication.GetLocalizedText("clsSendReceiveFB", "msgbox2a") & " " & userEmail, MsgBoxStyle.Information, FTApplication.GetLocalizedText("clsSendReceiveFB", "msgbox2b"))
                        Exit Function
                    Else
                        MyFB.AddNewUser(eMail.Sender.Name, userEmail, Today, 1)
                    End If
                Else
                    Exit Function
                End If
            End If
            If MyFB.GetShareType(userEmail) = 0 Then
                MyFB.PutShareType(2, userEmail)
            End If

            mail = Split(userEmail, "@")
            Dim fbFileName As String = mail(LBound(mail)) & ".vfb"
            ' A local part with invalid file-name characters or path parts is refused, so the copy
            ' is placed directly in GetReadDir.
            If fbFileName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 OrElse fbFileName <> System.IO.Path.GetFileName(fbFileName) Then Exit Function
            ' Any older copy from the same sender is replaced.
            If System.IO.File.Exists(MyFB.GetReadDir & fbFileName) Then Kill(MyFB.GetReadDir & fbFileName)
            FileCopy(tempDir, MyFB.GetReadDir & fbFileName)
            ' The extracted file is removed only after the copy succeeds; an exception before this
            ' point is logged and returns False.
            Kill(tempDir)
            MyFB.PutLastUpdate(Today, userEmail)
            MyFB = Nothing
            Receive = True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Receive = False
        End Try
    End Function
End Class
