' Writes and reads the plain-text info file that goes with a shared folder. GetFile looks up the
' folder's recipients and universal ID in SQLite. It then writes a timestamped file under the
' personal Temp\Sending directory with a folder line, a folderInfo block, a Sender line and one
' Recipient line per recipient, and returns the file's path or an empty string. InitFile reads
' such a file back line by line, cuts each value out from between its tag pair, and stores it in
' the private fields that the read-only properties return. The two methods share no fields, but
' InitFile depends on the exact line order that GetFile writes.
Imports System.Data.SQLite
Imports System.IO
Imports Redemption

''' <summary>
''' C-Class for handling all files in the sending-Folder.
''' </summary>
Public Class FTInfoFile
    Private m_sFolderName As String
    Private m_sFolderPath As String
    Private m_iFolderType As Short
    Private m_sFolderInfo As String
    Private m_sCorID As String
    Private m_sUniversalID As String
    Private m_sFolderID As String
    Private m_sSenderName As String
    Private m_sSenderEmail As String
    Private m_sSenderGUID As String
    ''' <summary>
    ''' Stays Nothing until InitFile finds a recipient line with both a name and an email; it holds
    ''' CRecipient items keyed by email.
    ''' </summary>
    Private m_cRecipients As Collection

    Public ReadOnly Property FolderName() As String
        Get
            Return m_sFolderName
        End Get
    End Property
    Public ReadOnly Property FolderPath() As String
        Get
            Return m_sFolderPath
        End Get
    End Property
    Public ReadOnly Property FolderType() As Short
        Get
            Return m_iFolderType
        End Get
    End Property
    Public ReadOnly Property FolderInfo() As String
        Get
            Return m_sFolderInfo
        End Get
    End Property
    Public ReadOnly Property CorID() As String
        Get
            Return m_sCorID
        End Get
    End Property
    Public ReadOnly Property FolderUniversalID() As String
        Get
            Return m_sUniversalID
        End Get
    End Property
    Public ReadOnly Property SenderName() As String
        Get
            Return m_sSenderName
        End Get
    End Property
    Public ReadOnly Property SenderEmail() As String
        Get
            Return m_sSenderEmail
        End Get
    End Property
    Public ReadOnly Property SenderGUID() As String
        Get
            Return m_sSenderGUID
        End Get
    End Property
    Public ReadOnly Property Recipients() As Collection
        Get
            Return m_cRecipients
        End Get
    End Property


    ''' <summary>
    ''' Returns the path to a info-File to the given Folder
    ''' </summary>
    ''' <returns>
    ''' Required for the backup (''ExchangeManager.PrepareFolder()'')
    ''' </returns>
    Public Function GetFile(ByVal oFolder As RDOFolder, ByVal sFolderInfo As String) As String
        ' Declared outside the Try so the Catch can close the same handle.
        Dim iFile As Integer
        Dim sFile As String = ""
        Dim sLine As String
        Dim sSendDir As String = ""

        sLine = ""
        Try
            If oFolder Is Nothing Then
                Return ""
            End If

            'Get All nessecary Information for this Folder
            Using dbCommand As New SQLiteCommand(FTApplication.Database.Connection)
                ' The join returns one row per recipient of the folder, and the universal ID
                ' repeats on every row.
                dbCommand.CommandText = "SELECT r.fullname, r.email, g.universalID FROM Recipients r, GeneralINFO g WHERE (r.folderID = @folderID)" _
                    & " AND (r.folderID = g.folderID)"
                dbCommand.Parameters.Add("@folderID", DbType.String).Value = oFolder.EntryID
                Using dbAdapter As New SQLiteDataAdapter(dbCommand)
                    Using dt1 As New DataTable
                        dbAdapter.Fill(dt1)
                        ' A folder with no recipient rows gets no info file at all.
                        If dt1.Rows.Count = 0 Then Return ""
                        ' Only the first row's universal ID is used, for the folder line.
                        Dim r As DataRow = dt1.Rows(0)
                        ' The timestamp is precise to the second, so two calls for the same folder
                        ' within one second build the same name, and the delete below clears the
                        ' older file.
                        sFile = "INFO_" & oFolder.Name & "_" & Now.ToString("yyyyMMddHHmmss") & ".txt"
                        sSendDir = FTApplication.PersonalDir & "Temp\Sending\"
                        ' A failed delete is ignored here; if the file is still locked, FileOpen
                        ' fails and the outer Catch returns an empty string.
                        Try
                            If IO.File.Exists(sSendDir & sFile) Then
                                Kill(sSendDir & sFile)
                            End If
                        Catch
                        End Try

                        iFile = FreeFile()
                        FileOpen(iFile, sSendDir & sFile, OpenMode.Output)

                        ' InitFile reads ID, name, path, type and entryID from the file's first
                        ' line, so these tags must stay together on this one line.
                        sLine = "<folder>" & _
                                "<ID>" & r(2).ToString & "</ID>" & _
                                "<Name>" & oFolder.Name & "</Name>" & _
                                "<Path>" & CObj(oFolder).FolderPath & "</Path>" & _
                                "<Type>" & oFolder.DefaultItemType & "</Type>" & _
                                "<entryID>" & FTApplication.Database.GetCorID(oFolder.EntryID) & "</entryID>"

                        PrintLine(iFile, sLine)

                        ' sFolderInfo may contain line breaks, because InitFile gathers every line
                        ' up to the closing folderInfo tag.
                        sLine = "<folderInfo>" & sFolderInfo & "</folderInfo></folder>"

                        PrintLine(iFile, sLine)

                        ' This line must come directly after the folderInfo block, because
                        ' InitFile reads the sender from the very next line.
                        sLine = "<Sender>" & _
                                "<Fullname>" & FTApplication.UserInfo.FullName & "</Fullname>" & _
                                "<Email>" & FTApplication.UserInfo.Email & "</Email>" & _
                                "<GUID>" & FTApplication.Database.GetMyGUID() & "</GUID></Sender>"

                        PrintLine(iFile, sLine)

                        'Add all recipients to file
                        Dim i As Integer
                        ' Writes one Recipient line per row, starting again from row 0, which was
                        ' already read for the ID.
                        For i = 0 To dt1.Rows.Count - 1
                            r = dt1.Rows(i)
                            sLine = "<Recipient>" & _
                                    "<Fullname>" & r(0).ToString & "</Fullname>" & _
                                    "<Email>" & r(1).ToString & "</Email>" & _
                                    "</Recipient>"

                            PrintLine(iFile, sLine)
                        Next

                        ' The file is closed before the existence check, so the caller only gets a
                        ' path to a complete file.
                        FileClose(iFile)
                        If IO.File.Exists(sSendDir & sFile) Then
                            Return (sSendDir & sFile)
                        End If
                    End Using
                End Using
            End Using
            Return ""
        Catch excp As Exception
            FTErrorLogger.Log(Nothing, excp.Message, excp.StackTrace, "")
            FileClose(iFile)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Lists informations which are saved in a info-File
    ''' </summary>
    ''' <remarks>
    ''' Required for reading informations from a info-File to restore a folder via the Import-Agent
    ''' </remarks>
    Public Sub InitFile(ByVal sPath As String)
        ' InStr positions are 1-based, and 0 means the tag was not found.
        Dim lStart As Integer
        Dim lEnd As Integer
        Dim iFile As Integer
        Dim sLine As String
        Dim sName As String = ""
        Dim sMailAdr As String = ""
        Dim cItem As CRecipient

        ' Any error jumps to Err_Handler, which logs it and closes the file; fields parsed before
        ' the error keep their values.
        On Error GoTo Err_Handler
        If Not IO.File.Exists(sPath) Then
            Exit Sub
        End If
        iFile = FreeFile()
        FileOpen(iFile, sPath, OpenMode.Input)
        sLine = LineInput(iFile)
        'GetID
        lStart = InStr(1, sLine, "<folder><ID>", CompareMethod.Text)
        ' Example: for "<folder><ID>ab</ID>" the tag is found at 1, so lStart = 1 + 12 = 13, lEnd
        ' = 15, and Mid$ takes 2 characters, "ab".
        If lStart <> 0 Then lStart = lStart + Len("<folder><ID>")
        lEnd = InStr(1, sLine, "</ID>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then
            m_sUniversalID = Mid$(sLine, lStart, lEnd - lStart)
        End If
        'GetName
        lStart = InStr(1, sLine, "<Name>", CompareMethod.Text)
        If lStart <> 0 Then lStart = lStart + Len("<Name>")
        lEnd = InStr(1, sLine, "</Name>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then
            m_sFolderName = Mid$(sLine, lStart, lEnd - lStart)
        End If
        'GetPath
        lStart = InStr(1, sLine, "<Path>", CompareMethod.Text)
        If lStart <> 0 Then lStart = lStart + Len("<Path>")
        lEnd = InStr(1, sLine, "</Path>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then
            m_sFolderPath = Mid$(sLine, lStart, lEnd - lStart)
        End If
        ''GetType
        lStart = InStr(1, sLine, "<Type>", CompareMethod.Text)
        If lStart <> 0 Then lStart = lStart + Len("<Type>")
        lEnd = InStr(1, sLine, "</Type>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then
            ' A type that is not numeric raises an error, which stops parsing through Err_Handler.
            m_iFolderType = Convert.ToInt32(Mid$(sLine, lStart, lEnd - lStart))
        End If
        'GetCorID
        lStart = InStr(1, sLine, "<entryID>", CompareMethod.Text)
        If lStart <> 0 Then lStart = lStart + Len("<entryID>")
        lEnd = InStr(1, sLine, "</entryID>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then
            m_sCorID = Mid$(sLine, lStart, lEnd - lStart)
        End If

        ' The loop ends after handling the line that holds </folderInfo>. The sender is then read
        ' from the line right after it, so the Sender line must follow directly.
        Do
            sLine = LineInput(iFile)
            lStart = InStr(1, sLine, "<folderInfo>", CompareMethod.Text)
            lEnd = InStr(1, sLine, "</folderInfo>", CompareMethod.Text)
            If lStart <> 0 Then lStart = lStart + Len("<folderInfo>")
            ' Four cases: both tags on one line take the text between them; an opening tag alone
            ' takes the rest of the line plus a newline; a closing tag alone takes the text before
            ' it; any other line is taken whole plus a newline. Example: "<folderInfo>x" then
            ' "y</folderInfo></folder>" gives "x", a newline, then "y".
            If lStart <> 0 And lEnd <> 0 Then
                m_sFolderInfo = m_sFolderInfo & Mid$(sLine, lStart, _
                lEnd - lStart)
            ElseIf lStart <> 0 And lEnd = 0 Then
                m_sFolderInfo = m_sFolderInfo & Mid$(sLine, lStart) & vbNewLine
            ElseIf lStart = 0 And lEnd <> 0 Then
                m_sFolderInfo = m_sFolderInfo & Left$(sLine, lEnd - 1)
            Else
                m_sFolderInfo = m_sFolderInfo & sLine & vbNewLine
            End If
            'LineInput(...) would throw the errror
            'because you are trying to read beyond the end of file
            'such a ".. for reading Error" is defined as (ERR.Num = 62)
        Loop Until EOF(iFile) Or (InStr(1, sLine, "</folderInfo>", _
            CompareMethod.Text) <> 0)

        'Sender
        sLine = LineInput(iFile)
        ' The sender is read only from this single line; a tag that is missing leaves that field
        ' unchanged.
        lStart = InStr(1, sLine, "<Sender><Fullname>", CompareMethod.Text)
        If lStart <> 0 Then lStart = lStart + Len("<Sender><Fullname>")
        lEnd = InStr(1, sLine, "</Fullname>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then m_sSenderName = Mid$(sLine, lStart, lEnd - lStart)
        lStart = InStr(1, sLine, "<Email>", CompareMethod.Text)
        If lStart <> 0 Then lStart = lStart + Len("<Email>")
        lEnd = InStr(1, sLine, "</Email>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then m_sSenderEmail = Mid$(sLine, lStart, lEnd - lStart)
        lStart = InStr(1, sLine, "<GUID>", CompareMethod.Text)
        ' "<Guid>" has the same length as "<GUID>", so the offset is still correct.
        If lStart <> 0 Then lStart = lStart + Len("<Guid>")
        lEnd = InStr(1, sLine, "</GUID>", CompareMethod.Text)
        If lStart <> 0 And lEnd <> 0 Then m_sSenderGUID = Mid$(sLine, lStart, lEnd - lStart)

        ' Every remaining line up to the end of the file is treated as a possible recipient.
        While Not EOF(iFile)
            sLine = LineInput(iFile)
            'Recipient
            lStart = InStr(1, sLine, "<Recipient><Fullname>", CompareMethod.Text)
            If lStart <> 0 Then lStart = lStart + Len("<Recipient><Fullname>")
            lEnd = InStr(1, sLine, "</Fullname>", CompareMethod.Text)
            If lStart <> 0 And lEnd <> 0 Then sName = Mid$(sLine, lStart, lEnd - lStart)
            lStart = InStr(1, sLine, "<Email>", CompareMethod.Text)
            If lStart <> 0 Then lStart = lStart + Len("<Email>")
            lEnd = InStr(1, sLine, "</Email>", CompareMethod.Text)
            If lStart <> 0 And lEnd <> 0 Then sMailAdr = Mid$(sLine, lStart, lEnd - lStart)

            ' Lines without both a name and an email are skipped. A repeated email makes Add fail
            ' on the duplicate key, and Resume Next ignores that, so the first recipient with a
            ' given email is the one kept.
            If (Len(sName) <> 0) And (Len(sMailAdr) <> 0) Then
                If m_cRecipients Is Nothing Then
                    m_cRecipients = New Collection
                End If
                cItem = New CRecipient
                cItem.Name = sName
                cItem.eMail = sMailAdr
                On Error Resume Next
                m_cRecipients.Add(cItem, sMailAdr)
            End If
            ' Restores normal error handling, which the Resume Next inside the If had switched
            ' off.
            On Error GoTo Err_Handler
            ' Cleared so that a line missing a tag cannot reuse the previous line's values.
            sName = ""
            sMailAdr = ""
        End While

        FileClose(iFile)
        Exit Sub

' Erl reports the failing line number; the file is closed here as well as on the normal path.
Err_Handler:
        'Make Error transparent to ErrorLog
        FTErrorLogger.Log(Err, Err.Description, "CInfoFile_InitFile()", "Line = " & Erl())
        FileClose(iFile)
    End Sub


    ''' <summary>
    ''' Drops the reference to the recipients collection, ignoring any error.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error Resume Next
        m_cRecipients = Nothing
    End Sub

End Class
