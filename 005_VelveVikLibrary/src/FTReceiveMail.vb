Imports Redemption

''' <summary>
''' Processes incoming mail for shared folders. ProceedUpdates unpacks attachments and passes them
''' through AcceptSafeUpdate to the storage session. ProceedRemoved applies removal notices to the
''' Recipients and GeneralINFO tables. AcceptConnection rebinds a folder to the IDs carried in a
''' connection message. Set_Folder resolves "$/$"-separated paths into mailbox folders. All of them
''' share FTApplication's database connection, share session and registry settings.
''' </summary>
Public Class FTReceiveMail

    ''' <summary>
    ''' Returns True as soon as the activation state is not -100, including when it already differs
    ''' on entry. While it is -100, the password form is shown. OK refreshes activation and the
    ''' state is tested again. Cancel records the folder for reject/accept-later and returns False.
    ''' An exception is logged and also yields False, which every caller treats as "accept later".
    ''' </summary>
    Private Function CheckActivation(ByVal FolderName As String, ByVal FolderUniversalID As String, ByVal SenderName As String, ByVal SenderEmail As String) As Boolean

        Try
            ' The condition is re-read after each RefreshActivation, so the form keeps reappearing
            ' until the state leaves -100 or the user cancels.
            While FTApplication.Zip.ActivationState = -100
                Dim frmAct As New frmPasswordAccept
                frmAct.Init(FolderName, True)
                If frmAct.OK Then
                    FTApplication.Zip.RefreshActivation()
                Else
                    FTApplication.ShareLiteExt.AddToRecjectOrAccpetLater(FolderUniversalID, SenderName, SenderEmail)
                    ' Leaving without assigning a result returns the Boolean default False.
                    Exit Function
                End If
                frmAct = Nothing
            End While
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' Each qualifying attachment is saved as a timestamp-prefixed zip in the receiving temp folder
    ''' and unzipped. If it is encrypted, it goes through AcceptSafeUpdate. The resulting payload is
    ''' renamed with the same prefix and offered first to FTSendReceiveFB.Receive, and only then to
    ''' the storage session. The mail is deleted at the end, on rejection, or when it has no
    ''' attachments. It is kept when the user chooses "accept later" or when an exception escapes.
    ''' </summary>
    Public Sub ProceedUpdates(ByVal eMail As RDOMail)

        Dim AttachExist As Boolean
        Dim AcceptFile As Boolean
        Dim iAction As eAction
        Dim eError As VelveVik.SecurityEdition.eErrors
        Dim sFileName As String
        Dim FilesList As List(Of String)
        Dim i As Int16
        Dim iAttachCount As Int16
        Dim sOriginalSender As String = ""
        Dim oSafeMail As SafeMailItem

        Try

            FilesList = Nothing
            ' Every temporary file of this call (zip, extracted payload, companion file) lives
            ' under this directory.
            Dim sPath As String = FTApplication.PersonalDir & FTHelper.TemporalFolderName(FTHelper.TempType.ch_receiving)

            ' A mail without attachments is tried as a connection message. It is deleted whether
            ' or not AcceptConnection succeeds; only the failure is logged.
            If eMail.Attachments.Count = 0 Then
                If AcceptConnection(eMail) = False Then
                    FTErrorLogger.Log(Err, "E-mail has no attachments", "CReceiveMail_ProceedUpdates()", "")
                End If
                FTHelper.Delete_eMail(eMail)
                Exit Sub
            End If

            iAttachCount = eMail.Attachments.Count
            For i = 1 To iAttachCount
                ' The registry value is read again for each attachment. With CheckAttachments "1"
                ' (the default), only names beginning with "SHL" in any letter case pass:
                ' "shl_data.zip" is processed, "report.zip" is skipped and logged. Any other value
                ' accepts every attachment.
                If FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "CheckAttachments", "1") = "1" Then
                    If StrComp(Left$(eMail.Attachments.Item(i).FileName, 3), "SHL", vbTextCompare) = 0 Then
                        AttachExist = True
                    Else
                        AttachExist = False
                        FTHelper.SaveDebugInfo(2, eMail.Attachments.Item(i).FileName & " this attachment ignored, wrong format, no SHL", Nothing)
                    End If
                Else
                    AttachExist = True
                End If

                If AttachExist Then
                    ' The prefix built below has one-second resolution, so this one-second pause
                    ' keeps consecutive attachments of the same mail from receiving the same
                    ' prefix and overwriting each other's files.
                    Threading.Thread.Sleep(1000)

                    ' The prefix is a 14-digit yyyyMMddHHmmss stamp plus "_". It keeps this
                    ' attachment's zip and renamed payload apart from earlier ones in the shared
                    ' temp folder.
                    Dim SesID As String = DateAndTime.Now.ToString("yyyyMMddHHmmss") & "_"
                    Try
                        ' A failed save is only logged here. The File.Exists test below decides
                        ' whether the attachment is processed.
                        eMail.Attachments.Item(i).SaveAsFile(sPath & SesID & "c4oUP.zip")
                    Catch ex As Exception
                        FTErrorLogger.Log(Nothing, "Attachment not saved, Path = " & sPath & SesID, ex.StackTrace, "")
                    End Try

                    Dim sExtension As String
                    If IO.File.Exists(sPath & SesID & "c4oUP.zip") Then
                        sExtension = eMail.Attachments.Item(i).FileName
                        ' The extension is everything after the first dot, so "SHL.data.zip" gives
                        ' "data.zip". A name without a dot makes InStr return 0 and Mid start at
                        ' 1, giving the whole name. It is stored only while the "Manually" setting
                        ' is "0".
                        sExtension = Mid(sExtension, InStr(sExtension, ".") + 1)
                        If FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "Manually", "0") = "0" Then
                            FTApplication.Registry.SetValue(FTApplication.RegistryPathDefault, "Extension", sExtension, Microsoft.Win32.RegistryValueKind.String)
                        End If
                        ' UnZip extracts into sPath and fills FilesList. The code below relies on
                        ' index 0 being the payload and index 1 the companion file that
                        ' AcceptSafeUpdate reads as the folder info file.
                        eError = FTApplication.Zip.UnZip(sPath & SesID & "c4oUP.zip", sPath, FilesList, "")
                        If eError = VelveVik.SecurityEdition.eErrors.err_OK Then
                            ' A ".cry." in the first extracted name marks an encrypted payload.
                            ' AcceptSafeUpdate may replace FilesList(0) with the decrypted file's
                            ' name. A result of OK, or a payload that is not encrypted, falls
                            ' through to delivery.
                            If InStr(1, FilesList.Item(0), ".cry.", vbTextCompare) Then
                                iAction = AcceptSafeUpdate(FilesList, sPath)
                                If iAction = eAction.AcceptLater Then
                                    ' if user selected "Accept later" button on the invitation form
                                    Try
                                        ' For "accept later" only the temp files are removed. The
                                        ' mail is not deleted, so it remains in the folder, and
                                        ' Exit Sub also skips any further attachments of this
                                        ' mail.
                                        Kill(sPath & SesID & "c4oUP.zip")
                                        Kill(sPath & FilesList.Item(1))
                                    Catch ex As Exception
                                        'Just ignore it
                                    End Try
                                    Exit Sub
                                ElseIf iAction = eAction.Rejected Then
                                    Try
                                        ' A rejected update deletes the mail before its temp
                                        ' files. Any error inside this block silently stops the
                                        ' remaining deletions.
                                        FTHelper.Delete_eMail(eMail)
                                        Kill(sPath & SesID & "c4oUP.zip")
                                        Kill(sPath & FilesList.Item(1))
                                    Catch ex As Exception
                                        'Just ignore it
                                    End Try
                                    Exit Sub
                                End If
                            End If

                            ' After a successful decryption this is the "...dec.tmp" name set by
                            ' AcceptSafeUpdate rather than the extracted file.
                            sFileName = FilesList.Item(0)

                            FTHelper.RenameFile(sPath & sFileName, sPath & SesID & sFileName)

                            oSafeMail = New SafeMailItem
                            oSafeMail.Item = eMail

                            ' The shared counter grows once per delivered payload and becomes the
                            ' suffix of the storage key below, keeping keys from the same sender
                            ' distinct.
                            FTLibAddin.FilesCount += 1

                            Try
                                ' "***" is assigned first so it remains the sender value if
                                ' reading the field by its property tag throws.
                                sOriginalSender = "***"
                                sOriginalSender = oSafeMail.Fields(&H76001E)
                            Catch ex As Exception
                                'Just ignore it
                            End Try

                            Dim oData As New FTSendReceiveFB()
                            ' Receive returning True means FTSendReceiveFB consumed the file. Only
                            ' a False result passes it to ProcessStorageFile under a key such as
                            ' "sender$3" (sender, "$", counter).
                            AcceptFile = Not oData.Receive(sPath & SesID & sFileName, eMail)

                            If AcceptFile Then
                                FTApplication.ShareLiteSession.ProcessStorageFile(sPath & SesID & sFileName, sOriginalSender & "$" & FTLibAddin.FilesCount)
                            End If

                            Try
                                ' Only the zip and the companion file are removed here; the
                                ' renamed payload passed on above is left in place.
                                Kill(sPath & SesID & "c4oUP.zip")
                                Kill(sPath & FilesList.Item(1))
                            Catch ex As Exception
                                'Just ignore it
                            End Try
                        Else
                            FTErrorLogger.Log(Err, "Zip not unziped, error from zip component = " & eError, "CReceiveMail_ProceedUpdates()", "")
                        End If
                    Else
                        FTErrorLogger.Log(Err, "Attachment not saved, Path = " & sPath & SesID & "c4oUP.zip", "CReceiveMail_ProceedUpdates()", "")
                    End If
                End If
            Next i

            ' The mail is deleted after the loop even if some attachments failed to save or unzip;
            ' those failures were only logged.
            FTHelper.Delete_eMail(eMail)

            Return

        Catch ex As Exception
            ' An exception reaching here skips the deletion above, so the mail stays in its
            ' folder.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Pops the first ";"-terminated entry from tStr, which is passed by reference. "a@x; b@y;"
    ''' returns "a@x" and leaves " b@y;", and the next call returns "b@y" and leaves "". Text after
    ''' the last ";" is never returned. The "" result for no separator is what ends the loop in
    ''' ProceedRemoved.
    ''' </summary>
    Private Function Get1Mail(ByRef tStr As String) As String
        On Error Resume Next
        Dim sem As Integer

        sem = InStr(tStr, ";", vbBinaryCompare)
        If sem = 0 Then
            Get1Mail = ""
            Exit Function
        End If
        Get1Mail = Trim(Left(tStr, sem - 1))
        'Remove this mail from string
        tStr = Mid(tStr, sem + 1)
    End Function

    ''' <summary>
    ''' Returns the text between ":StartOfRemoved:" and ":EndOfRemoved:". The 16 skipped characters
    ''' are the start marker's length. Both markers are expected in the body.
    ''' </summary>
    Private Function ExtractRemoved(ByVal tbody As String) As String
        On Error Resume Next
        Dim sem As Integer

        sem = InStr(tbody, ":StartOfRemoved:", vbBinaryCompare)
        tbody = Mid(tbody, sem + 16)

        sem = InStr(tbody, ":EndOfRemoved:", vbBinaryCompare)
        tbody = Left(tbody, sem - 1)
        ExtractRemoved = tbody

    End Function

    ''' <summary>
    ''' Marks one address inactive (bool = 0) in a folder's recipient list, and with bDeleteUser
    ''' also removes its row. The address goes through DoubleApostrophe with the same flag used when
    ''' recipients are inserted, so it matches the stored form.
    ''' </summary>
    Private Sub RemoveRecipient(ByVal folderID As String, ByVal tAdr As String, Optional ByVal bDeleteUser As Boolean = False)

        Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

            command.CommandText = "UPDATE Recipients SET bool = 0 WHERE email = @eMail AND folderID = @folderID"
            command.Parameters.Add("@eMail", DbType.String).Value = FTHelper.DoubleApostrophe(tAdr, True)
            command.Parameters.Add("@folderID", DbType.String).Value = folderID
            command.ExecuteNonQuery()

            If bDeleteUser = True Then
                command.CommandText = "DELETE FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                command.Parameters.Add("@eMail", DbType.String).Value = FTHelper.DoubleApostrophe(tAdr, True)
                command.Parameters.Add("@folderID", DbType.String).Value = folderID
                command.ExecuteNonQuery()
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Withdraws the local user from a folder in one transaction. View-only rights or bDelete
    ''' delete the folder's Recipients and GeneralINFO rows. Otherwise the recipients are
    ''' deactivated and the folder is marked not updateable. After a commit, the folder leaves the
    ''' share session and storage files. If it was flagged with subfolders, deletion is applied to
    ''' them too. A failed transaction is rolled back and logged, and none of the later steps run.
    ''' </summary>
    Private Sub RemoveMyself(ByVal folderID As String, Optional ByVal bDelete As Boolean = False)

        Dim bIsMother As Boolean
        Dim REM_Info As frmManagement.STRUCT_REMOVEDMAIL : REM_Info = Nothing

        ' The SubFolders flag is captured before any rows are changed, and it decides the
        ' subfolder step at the end.
        bIsMother = FTApplication.Database.GetFlag(folderID, FTApplication.FolderFlag.SubFolders)

        Using transaction As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction()
            Using command = New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                Try
                    If FTApplication.Database.IsFolderRights(folderID, CRecipient.eRights.OnlyView) Then
                        command.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                        command.Parameters.Add("@folderID", DbType.String).Value = folderID
                        command.ExecuteNonQuery()

                        command.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                        ' The @folderID parameter added above remains on the command and is reused
                        ' by this second statement.
                        command.ExecuteNonQuery()
                    ElseIf bDelete Then
                        command.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                        command.Parameters.Add("@folderID", DbType.String).Value = folderID
                        command.ExecuteNonQuery()

                        command.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                        command.ExecuteNonQuery()
                    Else
                        command.CommandText = "UPDATE Recipients SET bool = 0 WHERE folderID = @folderID"
                        command.Parameters.Add("@folderID", DbType.String).Value = folderID
                        command.ExecuteNonQuery()

                        command.CommandText = "UPDATE GeneralINFO SET updateable = 0 WHERE folderID = @folderID"
                        command.ExecuteNonQuery()
                    End If

                    transaction.Commit()
                Catch ex As Exception
                    transaction.Rollback()
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                    Exit Sub
                End Try
            End Using
        End Using

        'Remove it from Shared Folder
        Try
            ' A folder not registered in the session throws here. The empty Catch lets the storage
            ' cleanup still run.
            FTApplication.ShareLiteSession.Folders.Remove(folderID)
        Catch
        End Try
        FTHelper.Remove_from_StorageFiles(folderID)

        If bIsMother Then
            FTHelper.ApplyDeletionForAllSubFolders(folderID, False, REM_Info)
        End If

    End Sub


    ''' <summary>
    ''' The body carries the sender's folder ID from character 9 up to ":$$:", then a ";"-separated
    ''' list between :StartOfRemoved: and :EndOfRemoved:, plus optional :Delete: and :Clean: flags.
    ''' That ID is mapped through GeneralINFO.corfoldID to the local folder, and an unknown folder
    ''' just deletes the mail. The listed addresses are removed, and the local user withdraws when
    ''' no active recipients remain.
    ''' </summary>
    Public Sub ProceedRemoved(ByVal tMail As RDOMail)

        Try

            Dim folderScenario As Boolean
            Dim cleanScenario As Boolean

            ' This holds a length, not a position: with "abc" starting at character 9 and ":$$:"
            ' found at 12, it is 12 − 9 = 3, and Mid(body, 9, 3) gives "abc". Int16 limits the
            ' marker position to 32767.
            Dim iStartS As Int16 = InStr(9, tMail.Body, ":$$:", vbBinaryCompare) - 9 'Beginning of Data
            Dim sFolderID As String = Mid(tMail.Body, 9, iStartS)
            Dim iStartR As Int16

            Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                command.CommandText = "SELECT * FROM GeneralINFO WHERE corfoldID = @folderID"
                command.Parameters.Add("@folderID", DbType.String).Value = sFolderID

                Using dataReader = command.ExecuteReader()
                    If dataReader.HasRows() Then
                        dataReader.Read()
                        ' The first column of the matching GeneralINFO row is taken as the local
                        ' folder ID used from here on.
                        sFolderID = dataReader(0).ToString()
                    Else
                        FTHelper.Delete_eMail(tMail)
                        Exit Sub
                    End If
                End Using

            End Using

            Dim i As Integer = InStr(tMail.Body, ":StartOfRemoved:", vbBinaryCompare)
            Dim tRemoved As String = ExtractRemoved(tMail.Body)
            Dim sMailAccount = Get1Mail(tRemoved)
            iStartR = InStr(tMail.Body, ":EndOfRemoved:", vbBinaryCompare)

            ' InStr returns a position, and any nonzero position counts as True. With :Delete:,
            ' removed recipients and the user's own withdrawal delete rows instead of deactivating
            ' them.
            If InStr(tMail.Body, ":Delete:", vbBinaryCompare) Then
                folderScenario = True
            End If

            If InStr(tMail.Body, ":Clean:", vbBinaryCompare) Then
                cleanScenario = True
            End If

            ' A body containing this client's own GUID is treated as a message that it sent
            ' itself, and it is discarded unprocessed.
            If InStr(tMail.Body, FTApplication.Database.GetMyGUID(), vbBinaryCompare) Then
                'Recieving Client message
                FTHelper.Delete_eMail(tMail)
                Exit Sub

            End If

            ' Entries are consumed in order. When one of our own addresses is reached, the user
            ' withdraws from the folder and any later entries are not applied.
            While sMailAccount <> ""
                If FTHelper.Email_is_ours(sMailAccount) Then
                    'Remove main folder
                    RemoveMyself(sFolderID, folderScenario)
                    Exit While 'Sending itself is last
                Else
                    'Delete receipiant there
                    RemoveRecipient(sFolderID, sMailAccount, folderScenario)
                End If
                sMailAccount = Get1Mail(tRemoved)
            End While

            ' If no active recipients remain, the user withdraws, and :Clean: chooses deletion
            ' over deactivation. Because RemoveMyself clears or deactivates every recipient row,
            ' its earlier call in the loop also leads here with a count of 0.
            Dim bAllRemoved As Boolean = False
            Using fetchRemoved = New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                fetchRemoved.CommandText = "SELECT COUNT(*) FROM Recipients WHERE bool = 1 AND folderID = @folderID"
                fetchRemoved.Parameters.Add("@folderID", DbType.String).Value = sFolderID

                Using result = fetchRemoved.ExecuteReader()
                    If result.HasRows Then
                        result.Read()
                        If Convert.ToInt32(result.Item(0)) = 0 Then
                            bAllRemoved = True
                        End If
                    End If
                End Using
            End Using

            If bAllRemoved = True Then
                RemoveMyself(sFolderID, cleanScenario)
            End If

            ' The mail is deleted only when processing reaches this point; an exception leaves it
            ' in place.
            FTHelper.Delete_eMail(tMail)

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub


    ''' <summary>
    ''' The path has the form "name$\$type$/$name$\$type..." with one segment per level. The first
    ''' segment names a store. If it differs from the default store's root (the Inbox's parent), it
    ''' is looked up in Stores by name, and the default root is kept when that fails. Each later
    ''' segment is found or created beneath the previous one, and the last folder is returned. A
    ''' one-segment path, an empty path, pDoNotCreate with a missing level, or an error returns
    ''' Nothing.
    ''' </summary>
    Public Function Set_Folder(ByVal Path As String, Optional ByVal pDoNotCreate As Boolean = False) As RDOFolder
    Try

        Dim tMother As RDOFolder = Nothing
        Dim FolderC As RDOFolder = Nothing
        Dim tFolder As RDOFolder
        Dim tName As String
        Dim FolderType As Integer

        If Path = "" Or Path = "$/$" Then
            Set_Folder = Nothing
            Exit Function
        End If

        tName = Extract_Folder(Path, FolderType)
        tMother = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox).Parent

        ' CompareTo is case-sensitive, so a store name differing only in letter case goes through
        ' the Stores lookup.
        If tMother.Name.CompareTo(tName) <> 0 Then
            Dim TestFolder As RDOFolder = Nothing
            Try
                TestFolder = FTApplication.RDOSession.Stores.Item(tName)
            Catch
            End Try
            If TestFolder IsNot Nothing Then
                tMother = TestFolder
            End If
        End If

        tFolder = tMother

        While Path <> "$/$" And Path <> ""
            tName = Extract_Folder(Path, FolderType)
            ' Item returning Nothing for an unknown name is what triggers creation (or the Nothing
            ' result under pDoNotCreate).
            FolderC = tFolder.Folders.Item(tName)
            If FolderC Is Nothing Then
                If pDoNotCreate Then
                    Set_Folder = Nothing
                    Exit Function
                End If
                ' Only types 6 and 9–13 are passed through to Folders.Add; every other type
                ' creates the folder with the default kind.
                If (FolderType > 8 And FolderType < 14) Or FolderType = 6 Then
                    tFolder.Folders.Add(tName, FolderType)
                Else
                    tFolder.Folders.Add(tName)
                End If
                ' Pending window messages are processed before the new folder is fetched again by
                ' name and becomes the parent for the next segment.
                System.Windows.Forms.Application.DoEvents()
                FolderC = tFolder.Folders.Item(tName)
            End If
            tFolder = FolderC
        End While
        Set_Folder = FolderC

        Exit Function
    Catch ex As Exception
        FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Set_Folder = Nothing
    End Try
    End Function

    ''' <summary>
    ''' Pops the first "$/$"-separated segment from s, passed by reference, and splits it at "$\$"
    ''' into name and type. For s = "Inbox$\$6$/$Sub$\$1", "$/$" is at 10, so first = 9 and sPart =
    ''' "Inbox$\$6". s becomes "Sub$\$1", the name is "Inbox" and FolderType is 6. For the last
    ''' segment, first = Len(s) and s becomes "". A segment without "$\$" or with a non-numeric type
    ''' raises an error, which is logged, and "" is returned.
    ''' </summary>
    Private Function Extract_Folder(ByRef s As String, ByRef FolderType As Integer) As String

    Try

        Dim first As Int16

        first = InStr(s, "$/$") - 1
        If first = -1 Then first = Len(s)
        Dim sPart As String = Left$(s, first)
        s = Mid(s, first + 1)
        If Left(s, 3) = "$/$" Then s = Mid(s, 4)

        first = InStr(sPart, "$\$")
        Extract_Folder = Left$(sPart, first - 1)
        FolderType = Convert.ToInt32(Mid(sPart, first + 3))

    Catch ex As Exception
        FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Extract_Folder = ""
    End Try

    End Function


    ''' <summary>
    ''' Returns False when the mail is missing or lacks :ID1:. Once :ID1: is seen the result is
    ''' True, so the later exits for empty tags or a single-entry list also return True. Only a
    ''' folder found under neither ID, or a failed transaction, returns False. The folder is looked
    ''' up by ID2 and, when found, gets ID1 and the sender's folder ID. Its recipient list is
    ''' rebuilt from the message, and it is re-registered in the share session under ID1.
    ''' </summary>
    Private Function AcceptConnection(ByVal oMail As Object) As Boolean

        Try

            If oMail Is Nothing Then GoTo Exit_Function
            If InStr(oMail.body, ":ID1:") = 0 Then GoTo Exit_Function

            AcceptConnection = True

            Dim tBody As String

            Dim sID1 As String = ""
            Dim sID2 As String = ""
            Dim sRecipients As String = ""
            Dim sFolderID As String = ""

            Try

                ' CR and LF are stripped first so tags broken across lines still match. The extra
                ' Replace calls below find nothing left to remove.
                tBody = Replace(Replace(oMail.body, ControlChars.Cr, ""), ControlChars.Lf, "")

                ' The value lies between the 5-character ":ID1:" and ":/ID1:": for
                ' ":ID1:abc:/ID1:", the start is 1 and the end 9, giving Mid(t, 6, 3) = "abc". A
                ' malformed tag raises an error that the empty Catch absorbs. Values not yet
                ' parsed then stay "" and fail the check below.
                sID1 = Replace(Replace(Mid(tBody, InStr(tBody, ":ID1:") + 5, InStr(tBody, ":/ID1:") - InStr(tBody, ":ID1:") - 5), ControlChars.Cr, ""), ControlChars.Lf, "")
                sID2 = Replace(Replace(Mid(tBody, InStr(tBody, ":ID2:") + 5, InStr(tBody, ":/ID2:") - InStr(tBody, ":ID2:") - 5), ControlChars.Cr, ""), ControlChars.Lf, "")
                ' "%20" in the recipient list is turned back into spaces before the list is split.
                sRecipients = Replace(Replace(Replace(Mid(tBody, InStr(tBody, ":Recipients:") + 12, InStr(tBody, ":/Recipients:") - InStr(tBody, ":Recipients:") - 12), ControlChars.Cr, ""), ControlChars.Lf, ""), "%20", " ")
                sFolderID = Replace(Replace(Mid(tBody, InStr(tBody, ":folderID:") + 10, InStr(tBody, ":/folderID:") - InStr(tBody, ":folderID:") - 10), ControlChars.Cr, ""), ControlChars.Lf, "")

            Catch
            End Try

            If sID1 = "" Or sID2 = "" Or sRecipients = "" Or sFolderID = "" Then GoTo Exit_Function

            Dim sArray() As String

            sArray = Split(sRecipients, ";")
            ' UBound 0 means the list contained no ";" at all.
            If UBound(sArray) = 0 Then GoTo Exit_Function

            Dim FolderR As shareLite3.Folder = Nothing

            Try
                FolderR = FTApplication.ShareLiteSession.Folders.Find(sID2)
            Catch
            End Try

            Using transaction As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction()
                Try

                    ' When ID2 is unknown but ID1 matches a folder, its GeneralINFO row is left as
                    ' it is and only the recipients are rebuilt.
                    If FolderR Is Nothing Then
                        Try
                            FolderR = FTApplication.ShareLiteSession.Folders.Find(sID1)
                        Catch
                        End Try

                        If FolderR Is Nothing Then
                            AcceptConnection = False
                            ' Leaving here disposes the transaction without a commit, so nothing
                            ' written in it is kept.
                            Exit Function
                        End If
                    Else
                        ' Before this folder's row takes ID1, rows already carrying ID1 for
                        ' another folder are removed.
                        CheckAndDeleteOldInfo(sID1, sID2)

                        Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                            command.CommandText = "UPDATE GeneralINFO SET universalID = @sID1, corfoldID = @sFolderID WHERE folderID = @folderID AND storeID = @storeID"
                            command.Parameters.Add("@sID1", DbType.String).Value = sID1
                            command.Parameters.Add("@sFolderID", DbType.String).Value = sFolderID
                            command.Parameters.Add("@folderID", DbType.String).Value = FolderR.EntryID
                            command.Parameters.Add("@storeID", DbType.String).Value = FolderR.StoreID
                            command.ExecuteNonQuery()

                        End Using
                    End If

                    Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                        ' The recipient list is replaced wholesale: every existing row is deleted,
                        ' and the entries below are inserted again.
                        command.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                        command.Parameters.Add("@folderID", DbType.String).Value = FolderR.EntryID
                        command.ExecuteNonQuery()

                        Dim i As Int16
                        Dim rights As CRecipient.eRights
                        Dim sEmail As String = ""
                        Dim sFName As String = ""

                        For i = LBound(sArray) To UBound(sArray)
                            sEmail = ""
                            sFName = ""
                            Try
                                ' Each entry is one rights digit, the address, "|" and the full
                                ' name: "2bob@x|Bob" gives rights 2, "bob@x" and "Bob". A parse
                                ' error leaves the address or name empty, and the entry is
                                ' skipped. Entries for our own addresses set this folder's rights
                                ' instead of adding a row.
                                rights = CType(Convert.ToInt32(Left$(sArray(i), 1)), CRecipient.eRights)
                                sEmail = Mid$(sArray(i), 2, InStr(sArray(i), "|") - 2)
                                sFName = Mid$(sArray(i), InStr(sArray(i), "|") + 1)
                            Catch
                            End Try

                            If sEmail <> "" And sFName <> "" Then

                                If Not FTHelper.Email_is_ours(sEmail) Then

                                    'Add this user to this folder
                                    Using command1 As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                                        command1.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) VALUES (@sName, @sEmail, 1, @eStatus, @timeNow, @unifyTime, @folderID, @timeNow)"
                                        command1.Parameters.Add("@sName", DbType.String).Value = FTHelper.DoubleApostrophe(sFName, False)
                                        command1.Parameters.Add("@sEmail", DbType.String).Value = FTHelper.DoubleApostrophe(sEmail, True)
                                        command1.Parameters.Add("@eStatus", DbType.Int32).Value = Convert.ToInt32(rights)
                                        command1.Parameters.Add("@timeNow", DbType.String).Value = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                        ' lastreceived starts at the fixed DateSerial baseline,
                                        ' while lastupdated and StatusChanged get the current
                                        ' time.
                                        command1.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
                                        command1.Parameters.Add("@folderID", DbType.String).Value = FolderR.EntryID
                                        command1.ExecuteNonQuery()

                                    End Using

                                Else
                                    FTApplication.Database.SetFolderRights(FolderR.EntryID, FolderR.StoreID, rights)
                                End If
                            End If
                        Next i

                    End Using

                    transaction.Commit()
                Catch ex As Exception
                    ' A failed insert undoes the deletion of recipients as well, and the session
                    ' registration below is skipped.
                    transaction.Rollback()

                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                    Return False
                End Try
            End Using

            ' The IDs are copied before FolderR is released because both Remove calls and the Add
            ' below need them.
            Dim sFolderEntryID As String = FolderR.EntryID
            Dim sStoreID As String = FolderR.StoreID
            FolderR = Nothing

            ' Any session entry under ID1 and the entry for this folder are dropped, with errors
            ' ignored. The folder is then added again so the session maps it to ID1, and its new
            ' entry is set to ignore events.
            Try
                FolderR = FTApplication.ShareLiteSession.Folders.Find(sID1)
                If FolderR IsNot Nothing Then FTApplication.ShareLiteSession.Folders.Remove(FolderR.EntryID)
                FolderR = Nothing
                FTApplication.ShareLiteSession.Folders.Remove(sFolderEntryID)
            Catch
            End Try

            FTApplication.ShareLiteSession.Folders.Add(sFolderEntryID, sStoreID, sID1)
            FTApplication.ShareLiteSession.Folders.Find(, sFolderEntryID, sStoreID).IgnoreEvents = True

            Exit Function

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' Deletes the GeneralINFO rows carrying sID1 unless the folder found for sID2 is the one the
    ''' first such row points to. If sID2 finds no folder, the rows are deleted unconditionally.
    ''' Only the first returned row is compared.
    ''' </summary>
    Private Sub CheckAndDeleteOldInfo(ByVal sID1 As String, ByVal sID2 As String)

        Dim FolderR As shareLite3.Folder = Nothing

        Try
            FolderR = FTApplication.ShareLiteSession.Folders.Find(sID2)
        Catch
        End Try

        Try
            If Not FolderR Is Nothing Then
                Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                    command.CommandText = "SELECT folderID FROM GeneralINFO WHERE universalID = @sID1"
                    command.Parameters.Add("@sID1", DbType.String).Value = sID1

                    Using dataReader = command.ExecuteReader()
                        If dataReader.HasRows() Then
                            dataReader.Read()
                            If dataReader.Item("folderID").ToString().CompareTo(FolderR.EntryID) = 0 Then
                                Exit Sub
                            End If
                        End If
                    End Using

                End Using
            End If

            FolderR = Nothing

            Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                command.CommandText = "DELETE FROM GeneralINFO WHERE universalID = @sID1"
                command.Parameters.Add("@sID1", DbType.String).Value = sID1

                command.ExecuteNonQuery()

            End Using

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, Err.Description, "CReceiveMail_CheckAndDeleteOldInfo()", "Line = " & Erl)
        End Try

    End Sub


    ''' <summary>
    ''' Decides how an encrypted update is handled and leaves FilesList(0) pointing at the decrypted
    ''' file on success. It tries the folder's stored password, then the master password, then asks
    ''' the user in a loop. An unknown folder is first placed through frmSelectFolder, then shared
    ''' and its password saved. A runtime error jumps to L0, is logged, and returns whatever result
    ''' was last set.
    ''' </summary>
    Private Function AcceptSafeUpdate(ByRef FilesList As List(Of String), ByRef sPath As String) As eAction

        Dim oInfoFile As FTInfoFile
        Dim eError As VelveVik.SecurityEdition.eErrors
        Dim fPassword As String
        Dim sNewFile As String
        Dim bPasswordAsked As Boolean = False
        Dim frmSF As frmSelectFolder
        Dim frmP As frmPasswordAccept
        Dim oFolder As RDOFolder

        Dim sEntryID As String = ""
        oFolder = Nothing

        On Error GoTo L0

        ' Every early exit that assigns nothing reports Rejected, and ProceedUpdates then deletes
        ' the mail.
        AcceptSafeUpdate = eAction.Rejected
        eError = VelveVik.SecurityEdition.eErrors.err_DecryptFailed

        If FilesList.Count < 1 Then
            Exit Function
        End If

        If Not IO.File.Exists(sPath & FilesList(0)) Then
            Exit Function
        End If

        If Not IO.File.Exists(sPath & FilesList(1)) Then
            Exit Function
        End If

        ' Decryption writes next to the payload with "dec.tmp" appended, and any earlier copy is
        ' removed first, ignoring a missing file.
        sNewFile = FilesList(0) & "dec.tmp"
        On Error Resume Next
        Kill(sPath & sNewFile)
        On Error GoTo L0

        oInfoFile = New FTInfoFile
        oInfoFile.InitFile(sPath & FilesList(1))
        ' A folder already on the reject/accept-later list returns AcceptLater at once, so
        ' ProceedUpdates keeps the mail without asking again.
        If FTApplication.ShareLiteExt.IsRejectedFolder(oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail) Then
            AcceptSafeUpdate = eAction.AcceptLater
            Exit Function
        End If

        On Error Resume Next
        fPassword = FTApplication.Database.GetPassword(oInfoFile.FolderUniversalID, "", "")
        On Error GoTo L0

        ' A nonzero length means a password is stored for this folder's universal ID. An empty one
        ' leaves eError at DecryptFailed, which sends control straight into the prompting loop.
        If Len(fPassword) Then
            If CheckActivation(oInfoFile.FolderName, oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail) = False Then
                AcceptSafeUpdate = eAction.AcceptLater
                Exit Function
            End If
            ' Success with a stored password returns at once, without sharing the folder or saving
            ' the password again.
            eError = FTApplication.Zip.DecryptFile(sPath & FilesList(0), sPath & sNewFile, fPassword, True)
            If eError = VelveVik.SecurityEdition.eErrors.err_OK Then
                FilesList(0) = sNewFile
                AcceptSafeUpdate = eAction.OK
                Exit Function
            ElseIf eError = VelveVik.SecurityEdition.eErrors.err_DecryptFailed Then
                On Error Resume Next
                fPassword = FTApplication.Database.GetMasterPassword()
                On Error GoTo L0
                ' An empty or wrong master password leaves eError at DecryptFailed, so the
                ' interactive loop below runs.
                If Len(fPassword) Then
                    If CheckActivation(oInfoFile.FolderName, oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail) = False Then
                        AcceptSafeUpdate = eAction.AcceptLater
                        Exit Function
                    End If
                    eError = FTApplication.Zip.DecryptFile(sPath & FilesList(0), sPath & sNewFile, fPassword, True)
                    If eError = VelveVik.SecurityEdition.eErrors.err_OK Then
                        FilesList(0) = sNewFile
                        AcceptSafeUpdate = eAction.OK
                        Exit Function
                    End If
                End If
            Else
                FTErrorLogger.Log(Err, "Error from Decrypt/Unzip component Err = " & eError, "CReceiveMail_AcceptSafeUpdate()", "")
                Exit Function
            End If
        End If

        ' The loop repeats while the password is wrong. Once the folder's entry ID is known,
        ' either from the database or from the folder chosen in frmSelectFolder, later passes take
        ' the known-folder branch and only ask for the password again.
        Do While eError = VelveVik.SecurityEdition.eErrors.err_DecryptFailed

            fPassword = ""

            If Len(sEntryID) = 0 Then
                sEntryID = FTApplication.Database.GetEntryIDFromUniversalID(oInfoFile.FolderUniversalID)
            End If

            If Len(sEntryID) Then
                If CheckActivation(oInfoFile.FolderName, oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail) = False Then
                    AcceptSafeUpdate = eAction.AcceptLater
                    Exit Function
                End If
                On Error Resume Next
                oFolder = FTApplication.RDOSession.GetFolderFromID(sEntryID)
                On Error GoTo L0
                If Not oFolder Is Nothing Then
                    frmP = New frmPasswordAccept
                    frmP.Init(oFolder.Name, False)
                    ' Cancelling the password form records the folder for reject/accept-later and
                    ' reports AcceptLater, so the mail is kept.
                    If frmP.OK Then
                        fPassword = frmP.Password
                    Else
                        AcceptSafeUpdate = eAction.AcceptLater
                        FTApplication.ShareLiteExt.AddToRecjectOrAccpetLater(oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail)
                        Exit Function
                    End If
                Else
                    ' The entry ID is known, but the folder cannot be opened, so the function
                    ' returns Rejected.
                    Exit Function
                End If
            Else
                'It means we receive update for this folder for the first time, ask user for accept passwords
                frmSF = New frmSelectFolder()
                frmSF.gsEMail = oInfoFile.SenderEmail
                frmSF.gsFullName = oInfoFile.SenderName
                frmSF.gsPath = oInfoFile.FolderInfo
                frmSF.Init()
                On Error Resume Next
                oFolder = frmSF.ouMapiFolder
                ' Errors are resumed here, so a cancelled selection leaves oFolder Nothing and
                ' reaches the Rejected exit below.
                sEntryID = oFolder.EntryID
                On Error GoTo L0
                If Not oFolder Is Nothing Then
                    If CheckActivation(oInfoFile.FolderName, oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail) = False Then
                        AcceptSafeUpdate = eAction.AcceptLater
                        Exit Function
                    End If
                    frmP = New frmPasswordAccept
                    frmP.Init(oFolder.Name, False)
                    If frmP.OK Then
                        fPassword = frmP.Password
                    Else
                        AcceptSafeUpdate = eAction.AcceptLater
                        FTApplication.ShareLiteExt.AddToRecjectOrAccpetLater(oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail)
                        Exit Function
                    End If
                    ' Marks that the folder was newly placed, so ShareFolder runs after a
                    ' successful decryption.
                    bPasswordAsked = True
                Else
                    Exit Function
                End If
            End If

            ' An empty password ends the attempt as Rejected instead of being tried against the
            ' file.
            If Len(fPassword) = 0 Then
                FTErrorLogger.Log(Err, "No password given for folder", "CReceiveMail_AcceptSafeUpdate()", "")
                Exit Function
            End If

            eError = FTApplication.Zip.DecryptFile(sPath & FilesList(0), sPath & sNewFile, fPassword, True)

            If eError = VelveVik.SecurityEdition.eErrors.err_DecryptFailed Then
                ' A wrong password is reported to the user and the loop prompts again.
                MsgBox(FTApplication.GetLocalizedText("frmPasswordAccept", "msgbox1"), MsgBoxStyle.Exclamation, FTApplication.Title)
            End If

        Loop

        ' After the loop eError is either OK or some other error. The other case gets one more
        ' decryption with the last password, after the activation check.
        If eError <> VelveVik.SecurityEdition.eErrors.err_OK Then
            If CheckActivation(oInfoFile.FolderName, oInfoFile.FolderUniversalID, oInfoFile.SenderName, oInfoFile.SenderEmail) = False Then
                AcceptSafeUpdate = eAction.AcceptLater
                Exit Function
            End If
            eError = FTApplication.Zip.DecryptFile(sPath & FilesList(0), sPath & sNewFile, fPassword, True)
        End If

        If eError = VelveVik.SecurityEdition.eErrors.err_OK Then
            FilesList(0) = sNewFile

            ' Only a folder chosen in this call is registered through ShareFolder; known folders
            ' already are.
            If bPasswordAsked Then
                ShareFolder(oFolder, oInfoFile)
            End If

            ' OK is returned only if the password is stored. Otherwise the function falls to the
            ' final exit and reports Rejected.
            If FTApplication.Database.AddFolderPassword(fPassword, oInfoFile.FolderUniversalID) Then
                AcceptSafeUpdate = eAction.OK
                Exit Function
            End If
        Else
            FTErrorLogger.Log(Err, "Error after invitation form from Decrypt/Unzip component Err = " & eError, "CReceiveMail_AcceptSafeUpdate()", "")
            Exit Function
        End If

        Exit Function
L0:
        FTErrorLogger.Log(Err, Err.Description, "CReceiveMail_AcceptSafeUpdate()", "Line = " & Erl())
    End Function

    ''' <summary>
    ''' Registers a newly accepted folder. It stores the correlation IDs, and if the parent has the
    ''' SubFolders flag, the folder enters the shared-folder dictionary and gets the flag itself.
    ''' Recipients are imported when the info carries a recipients block. With AutoFreeBusy above 0,
    ''' the sender is added to free/busy if the folder is the default calendar. Finally the folder's
    ''' update point is set in the share session. Any exception is logged and stops the remaining
    ''' steps.
    ''' </summary>
    Public Sub ShareFolder(ByRef oFolder As RDOFolder, ByRef ouFolderInfo As FTInfoFile)

        Dim FolderR As shareLite3.Folder
        Dim oSharedFolder As FTSharedFolder
        Dim oFBData As FTFreeBusy
        Dim sDefaultFolderID As String

        Try

            FolderR = Nothing

            If oFolder Is Nothing Or ouFolderInfo Is Nothing Then
                Exit Sub
            End If

            FTApplication.Database.FolderID_AddCor(oFolder.EntryID, oFolder.StoreID, ouFolderInfo.CorID, ouFolderInfo.FolderUniversalID)

            If FTApplication.Database.GetFlag(oFolder.Parent.EntryID, FTApplication.FolderFlag.SubFolders) = True Then
                If FTApplication.SharedFolders Is Nothing Then
                    FTApplication.SharedFolders = New Dictionary(Of String, FTSharedFolder)
                End If
                oSharedFolder = New FTSharedFolder
                ' Dictionary.Add throws for an EntryID that is already present. The outer handler
                ' logs this, and the steps after it are skipped.
                FTApplication.SharedFolders.Add(oFolder.EntryID, oSharedFolder.AddFolder(oFolder.EntryID))
                FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, FTApplication.FolderFlag.SubFolders, True)
            End If

            If InStr(1, ouFolderInfo.FolderInfo, ":StartOfRecipients:", vbBinaryCompare) Then
                ImportRecipients(ouFolderInfo.FolderInfo, ouFolderInfo.FolderUniversalID, ouFolderInfo.SenderEmail, ouFolderInfo.SenderName, FTApplication.UserInfo.Email, oFolder)

                ' A non-numeric AutoFreeBusy value makes Convert.ToInt32 throw, which the outer
                ' handler logs.
                If Convert.ToInt32(FTApplication.Registry.GetValue(FTApplication.RegistryPath, "AutoFreeBusy", "0")) > 0 Then
                    sDefaultFolderID = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar).EntryID

                    If oFolder.EntryID = sDefaultFolderID Then
                        oFBData = New FTFreeBusy

                        If oFBData.AccountExist(ouFolderInfo.SenderEmail) = False Then
                            oFBData.AddNewUser(ouFolderInfo.SenderName, ouFolderInfo.SenderEmail, DateAndTime.Today, 0)
                        End If
                    End If
                End If

            End If

            FolderR = FTApplication.ShareLiteSession.Folders.Find(, oFolder.EntryID, oFolder.StoreID)
            FTApplication.ShareLiteExt.SetUpdatePointForFolder(FolderR)
            FolderR = Nothing

            oSharedFolder = Nothing
            oFBData = Nothing


        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")

        End Try
    End Sub


    ''' <summary>
    ''' Syncs the folder's Recipients rows with the info block. Entries are gathered as "rights
    ''' digit + address", with the sender first with rights "0". Our own addresses, blanks and
    ''' txtDeliveredTo are skipped. Every row is deactivated, then rows matching an entry are
    ''' reactivated with its rights. Unmatched entries are inserted or reactivated with their names.
    ''' Finally the folder is marked updateable only if any active row remains.
    ''' </summary>
    Private Sub ImportRecipients(ByRef tStr As String, ByRef pUniversalID As String, ByRef pEMail As String, ByRef pName As String, ByRef txtDeliveredTo As String, ByRef oFolder As RDOFolder)

        Dim coll As Collection = New Collection
        Dim sRecipst As String
        Dim st As String
        Dim i As Integer
        Dim iRecStart As Integer

        Try

            If pEMail <> "" Then
                coll.Add("0" & pEMail)
            End If

            ' 19 is the length of ":StartOfRecipients:", so sRecipst holds only the text between
            ' the two block markers.
            iRecStart = InStr(1, tStr, ":StartOfRecipients:") + 19
            i = InStr(1, tStr, ":EndOfRecipients:")
            sRecipst = Mid(tStr, iRecStart, i - iRecStart)
            ' 12 is the length of ":StartOfRec:". When no marker is found InStr returns 0, giving
            ' 12, which is exactly what ends the loop.
            iRecStart = InStr(sRecipst, ":StartOfRec:") + 12
            Do While iRecStart > 12
                i = InStr(iRecStart, sRecipst, ":MidOfRec:")
                If i > iRecStart Then
                    ' With ":StartOfRec:1a@x:MidOfRec:Ann:EndOfRec:", iRecStart is 13 and
                    ' :MidOfRec: is at 17, so st = "1a@x": rights "1", address "a@x".
                    st = Mid(sRecipst, iRecStart, i - iRecStart)
                Else
                    st = Mid(sRecipst, iRecStart)
                End If

                If FTHelper.Email_is_ours(Mid(st, 2)) = False Then
                    If Trim(Mid(st, 2)) <> "" Then
                        If Mid(st, 2) <> txtDeliveredTo Then
                            coll.Add(st)
                        End If
                    End If
                End If
                ' Searching from one past the current start finds the next record's marker, and
                ' +12 steps over it.
                iRecStart = InStr(iRecStart + 1, sRecipst, ":StartOfRec:") + 12
            Loop


            'Cleanout the Recipients File
            Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                'Clear old active recipients
                command.CommandText = "UPDATE Recipients SET bool = 0 WHERE folderID = @folderID"
                command.Parameters.Add("@folderID", DbType.String).Value = oFolder.EntryID
                command.ExecuteNonQuery()

                'Mark or remove removed recipients
                command.CommandText = "SELECT * FROM Recipients WHERE folderID = @folderID"

                Using adapter = New SQLite.SQLiteDataAdapter(command)

                    Using memory = New System.Data.DataTable("Recipients")

                        Using builder = New SQLite.SQLiteCommandBuilder(adapter)

                            adapter.Fill(memory)

                            If memory.Rows.Count > 0 Then
                                For Each rowTable As DataRow In memory.Rows
                                    For i = 1 To coll.Count
                                        ' Addresses are compared without regard to letter case.
                                        ' Ordinals 4 and 5 are the positions the new-row code
                                        ' below fills with the active flag and the rights digit.
                                        If UCase(Mid(coll(i), 2)) = UCase(rowTable(1).ToString()) Then
                                            rowTable.BeginEdit()

                                            rowTable(4) = 1
                                            rowTable(5) = Convert.ToInt32(Left(coll(i), 1))

                                            rowTable.EndEdit()
                                            ' Removing the matched entry, then leaving the inner
                                            ' loop at once, keeps each entry from matching more
                                            ' than one row. Only unmatched entries reach the
                                            ' insert step.
                                            coll.Remove(i)
                                            Exit For
                                        End If
                                    Next i
                                Next rowTable
                                ' The command builder derives the update statement from the
                                ' SELECT, so only rows edited above are written back.
                                adapter.Update(memory)
                            End If

                        End Using
                    End Using
                End Using

            End Using

            'New User was added
            Dim sNewName As String

            If coll.Count Then
                For i = 1 To coll.Count
                    ' The sender's name comes from pName. Other names are read between the
                    ' :MidOfRec: and :EndOfRec: that follow the first occurrence of the "digit +
                    ' address" text. 10 is the length of ":MidOfRec:".
                    If UCase(Mid(coll(i), 2)) = UCase(pEMail) Then
                        sNewName = pName
                    Else
                        iRecStart = InStr(1, sRecipst, coll(i))
                        sNewName = Mid$(sRecipst, InStr(iRecStart, sRecipst, ":MidOfRec:") + 10, _
                        InStr(iRecStart, sRecipst, ":EndOfRec:") - InStr(iRecStart, sRecipst, ":MidOfRec:") - 10)
                    End If

                    Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                        command.CommandText = "SELECT * FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                        command.Parameters.Add("@eMail", DbType.String).Value = Mid(coll(i), 2)
                        command.Parameters.Add("@folderID", DbType.String).Value = oFolder.EntryID

                        Using adapter = New SQLite.SQLiteDataAdapter(command)

                            Using memory = New System.Data.DataTable("Recipients")

                                Using builder = New SQLite.SQLiteCommandBuilder(adapter)

                                    adapter.Fill(memory)

                                    If memory.Rows.Count = 0 Then
                                        ' Add new recipient
                                        Dim recipient = memory.NewRow()

                                        recipient.BeginEdit()

                                        recipient(0) = FTHelper.DoubleApostrophe(sNewName, False)
                                        recipient(1) = FTHelper.DoubleApostrophe((Mid(coll(i), 2)), True)
                                        recipient(2) = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
                                        recipient(3) = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")

                                        ' The sender is added without the txtDeliveredTo filter,
                                        ' so a sender address equal to it is stored inactive (0).
                                        ' Every other address is stored active (1).
                                        recipient(4) = Convert.ToInt32(Mid(coll(i), 2) <> txtDeliveredTo)
                                        recipient(5) = Convert.ToInt32(Left(coll(i), 1))

                                        recipient(6) = oFolder.EntryID
                                        recipient(7) = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

                                        recipient.EndEdit()

                                        memory.Rows.Add(recipient)
                                    Else
                                        Dim rowTable As DataRow
                                        rowTable = memory.Rows(0)

                                        rowTable.BeginEdit()

                                        ' An existing row keeps its rights and dates; it only gets
                                        ' the new name and becomes active again.
                                        rowTable(0) = sNewName
                                        rowTable(4) = 1

                                        rowTable.EndEdit()
                                    End If

                                    adapter.Update(memory)

                                End Using
                            End Using
                        End Using

                    End Using
                Next i
            End If

            Using command As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                command.CommandText = "SELECT COUNT(*) FROM Recipients WHERE bool = 1 AND folderID = @folderID"
                command.Parameters.Add("@folderID", DbType.String).Value = oFolder.EntryID

                Using dataReader = command.ExecuteReader()
                    If dataReader.HasRows() Then
                        dataReader.Read()
                        ' Updateable is set to True exactly when at least one active recipient
                        ' remains for the folder.
                        FTApplication.Database.SetUpdateable(oFolder.EntryID, oFolder.StoreID, Convert.ToInt32(dataReader.Item(0)) > 0, pUniversalID)
                    End If
                End Using

            End Using

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub


    ''' <summary>
    ''' Results of AcceptSafeUpdate: OK lets ProceedUpdates deliver the payload, Rejected deletes
    ''' the mail, AcceptLater keeps the mail and removes only temp files.
    ''' </summary>
    Private Enum eAction
        OK = 0
        Rejected = 1
        AcceptLater = 2
    End Enum

End Class
