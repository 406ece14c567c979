' Drives the sharing step of the wizard. It stores the chosen recipients and folder options in the
' local SQLite database, registers the folder with the shareLite3 session, and sends or resends it
' with a delimiter-joined argument string holding the folder EntryID and a semicolon list of
' recipients. ShareFolder and ShareFolderToNewUsers handle the main folder and, when subfolder
' sharing is checked, fill cSubFolders. ItemsSent then hands those subfolders one at a time to a
' subfolder routine until the collection is Nothing, and only then advances m_iStep and reloads
' the wizard step. m_sNewMails, filled by GetEmails in the main share methods, is reused for every
' subfolder.
#Region "Imports"
Imports System.Data.SQLite
Imports shareLite3
Imports JaldaRel.Licensing.Wrapper
Imports System.Collections.Generic
#End Region

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Shares the next queued subfolder with the recipients already held in m_sNewMails. Each early
    ''' exit calls ItemsSent, which picks the following subfolder or finishes the step. A subfolder
    ''' that cannot be opened, added or found is therefore skipped and does not stop the chain.
    ''' </summary>
    Private Sub ShareSubfolder()
        Try
            Dim sArguments() As String
            Dim oFolderSrc As shareLite3.Folder
            Dim oNewFolder As Redemption.RDOFolder
            Dim oCurrentFolder As FTFolder

            Dim sGUID As String = ""
            oFolderSrc = Nothing
            oCurrentFolder = Nothing
            oNewFolder = Nothing
            ' Set before any check, so the flag is True even when this subfolder is then skipped.
            m_bSharedSubFolders = True
            'setings that going to be use

            'the folder that we want to share from it's subfolders
            oCurrentFolder = cSubFolders.Item(1)
            ' Collection indexes start at 1, so Item(1) and Remove(1) pop the oldest queued
            ' subfolder. Setting cSubFolders to Nothing once it is empty is what makes the next
            ' ItemsSent call advance the wizard instead of calling back here.
            cSubFolders.Remove(1)
            If cSubFolders.Count = 0 Then
                cSubFolders = Nothing
            End If

            Try
                ' A failed lookup is swallowed and leaves oNewFolder as Nothing, which the next
                ' check turns into a skip.
                oNewFolder = FTApplication.RDOSession.Getfolderfromid(oCurrentFolder.EntryID, oCurrentFolder.StoreID)
            Catch
            End Try

            If oNewFolder Is Nothing Then
                ItemsSent()
                Exit Sub
            End If


            If AddSubFolder(oNewFolder.EntryID, oNewFolder.StoreID) = False Then
                ItemsSent()
                Exit Sub
            End If
            Try
                ' No shareLite3 folder is added here, unlike the main share methods. The subfolder
                ' must already be known to the session, or it is skipped.
                oFolderSrc = FTApplication.ShareLiteSession.Folders.Find(, oNewFolder.EntryID, oNewFolder.StoreID)
            Catch
            End Try

            If oFolderSrc Is Nothing Then
                ItemsSent()
                Exit Sub
            End If
            ' A new value is made on each call, but only the ResendEx branch passes it on.
            sGUID = FTHelper.CreateGUID & "F"
            'send it to the users

            ' making an array from the folder numder and the default user
            'Array elements (we are going to use this later in the while loop):
            '(1)First one is the folder ID
            '(2)The second one is the new users which does not share the folder
            ReDim sArguments(2)
            ' ReDim sArguments(2) gives three slots and only two are filled. Join treats the unset
            ' third slot as an empty string, so the result is id, delimiter, mails, delimiter.
            sArguments(0) = oNewFolder.EntryID
            sArguments(1) = m_sNewMails

            ' A new progress bar wrapper is created for each share, tied to this folder's EntryID
            ' and to the form's ProgressBar control, and handed to ResendEx.
            ManageWizardProgressBar = New FTWizardProgressBar
            ManageWizardProgressBar.SetFolderID = oNewFolder.EntryID
            ManageWizardProgressBar.ProgressBar = ProgressBar
            ' Done before either branch, so both the resend and the plain send run with the folder
            ' already on this list.
            FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(oFolderSrc.EntryID)
            ' A folder with items goes through ResendEx, and this method returns without calling
            ' ItemsSent. An empty folder is only sent with Send, and the chain continues at once.
            If oNewFolder.Items.Count > 0 Then
                oFolderSrc.ResendEx(Join(sArguments, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sGUID, ManageWizardProgressBar)

            Else
                oFolderSrc.Send(Join(sArguments, FTApplication.Delimiter))
                ItemsSent()
                Exit Sub
            End If

            oFolderSrc = Nothing

        Catch ex As Exception
            ' Errors are only logged, and ItemsSent is not called from here, so the wizard stays
            ' on its current step.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reshares an already shared folder. The current list view is written to Recipients while both
    ''' the new and the previously stored recipient lists are collected. The folder is then
    ''' registered, its options are stored and its subfolders are queued before anything is sent.
    ''' New users get the resend with the progress bar, and existing ones get a plain Send.
    ''' </summary>
    Private Sub ShareFolderToNewUsers()
        Try
            Dim sArguments() As String
            Dim lFolderCounter As Short
            Dim oFolderSrc As shareLite3.Folder
            Dim oNewFolder As Redemption.RDOFolder
            Dim oCurrentFolder As FTFolder
            Dim sGUID As String = ""
            oFolderSrc = Nothing
            oCurrentFolder = Nothing
            oNewFolder = Nothing

            ' Runs before GetEmails, so whatever it changes in the database is already in place
            ' when the old recipients are read.
            DeleteRemovedUsers(m_oFolder.EntryID)
            'send it to the users
            sGUID = FTHelper.CreateGUID & "F"


            ' making an array from the folder numder and the default user
            'Array elements (we are going to use this later in the while loop):
            '(1)First one is the folder ID
            '(2)The second one is the new users which does not share the folder
            ReDim sArguments(2)
            sArguments(0) = m_oFolder.EntryID
            ' bOnlyNew False makes GetEmails also fill m_sOldMails with the recipients stored for
            ' this folder before this call's inserts.
            Me.GetEmails(m_sNewMails, m_sOldMails, False)
            sArguments(1) = m_sNewMails

            ManageWizardProgressBar = New FTWizardProgressBar
            ManageWizardProgressBar.SetFolderID = m_oFolder.EntryID
            ManageWizardProgressBar.ProgressBar = ProgressBar

            Try
                oFolderSrc = FTApplication.ShareLiteSession.Folders.Find(, m_oFolder.EntryID, m_oFolder.StoreID)
            Catch
            End Try


            If oFolderSrc Is Nothing Then
                ' A folder that Find cannot return, whether it throws or returns Nothing, is added
                ' here with the progress bar attached.
                oFolderSrc = FTApplication.ShareLiteSession.Folders.Add(m_oFolder.EntryID, m_oFolder.StoreID, , ManageWizardProgressBar)
            End If
            oFolderSrc.IgnoreEvents = True
            ' Stores the shareLite3 ID as the folder's universalID in GeneralINFO and applies the
            ' option checkboxes.
            AddFolder(oFolderSrc.ID)
            If chkSubFolders.CheckState = CheckState.Checked AndAlso m_oFolder.Folders.Count <> 0 Then
                ' Only direct subfolders are queued, keyed by EntryID, and ItemsSent works through
                ' them after this folder. A repeated key would make Collection.Add throw into the
                ' outer handler.
                cSubFolders = New Collection


                For lFolderCounter = 1 To m_oFolder.Folders.Count
                    oNewFolder = m_oFolder.Folders.Item(lFolderCounter)

                    oCurrentFolder = New FTFolder
                    oCurrentFolder.EntryID = oNewFolder.EntryID
                    oCurrentFolder.StoreID = oNewFolder.StoreID

                    cSubFolders.Add(oCurrentFolder, oCurrentFolder.EntryID)
                Next

            End If

            ' With no new users nothing is sent for this folder, but ItemsSent still runs, so
            ' queued subfolders and the step change go ahead. AddFolder and the queueing have
            ' already run, so the settings are saved either way.
            If Len(m_sNewMails) < 1 Then
                ItemsSent()
                Exit Sub
            End If
            FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(oFolderSrc.EntryID)
            If m_oFolder.Items.Count > 0 Then

                ' Join is evaluated when ResendEx is called, so replacing sArguments(1) afterwards
                ' affects only the following Send. That Send carries the same folder ID with the
                ' old-user list.
                oFolderSrc.ResendEx(Join(sArguments, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sGUID, ManageWizardProgressBar)
                sArguments(1) = m_sOldMails
                oFolderSrc.Send(Join(sArguments, FTApplication.Delimiter))
            Else
                ' An empty folder gets one Send covering both lists. For example, new "u3" and old
                ' "u1;u2" give "u3;u1;u2".
                sArguments(1) = m_sNewMails + ";" + m_sOldMails
                oFolderSrc.Send(Join(sArguments, FTApplication.Delimiter))
                ItemsSent()
                Exit Sub
            End If

            oFolderSrc = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shares m_oFolder for the first time. Every list view user with an email is written to
    ''' Recipients, and those not marked "1" in the third column become the recipient list. The
    ''' folder is then registered, its options are stored, subfolders are queued for ItemsSent and
    ''' the folder is sent.
    ''' </summary>
    Private Sub ShareFolder()
        Try
            Dim sArguments() As String
            Dim lFolderCounter As Short
            Dim oFolderSrc As shareLite3.Folder
            Dim oNewFolder As Redemption.RDOFolder
            Dim oCurrentFolder As FTFolder
            Dim sGUID As String = ""
            Dim sSessionID As String = ""
            oFolderSrc = Nothing
            oCurrentFolder = Nothing
            oNewFolder = Nothing
            'send it to the users
            sGUID = FTHelper.CreateGUID & "F"
            ' making an array from the folder numder and the default user
            'Array elements (we are going to use this later in the while loop):
            '(1)First one is the folder ID
            '(2)The second one is the new users which does not share the folder
            ReDim sArguments(2)
            sArguments(0) = m_oFolder.EntryID
            ' Only the new-user list is needed, so the old-recipient query in GetEmails is
            ' skipped.
            Me.GetEmails(m_sNewMails)
            sArguments(1) = m_sNewMails

            ManageWizardProgressBar = New FTWizardProgressBar
            ManageWizardProgressBar.SetFolderID = m_oFolder.EntryID
            ManageWizardProgressBar.ProgressBar = ProgressBar

            Try
                oFolderSrc = FTApplication.ShareLiteSession.Folders.Find(, m_oFolder.EntryID, m_oFolder.StoreID)
            Catch
            End Try

            If oFolderSrc Is Nothing Then
                oFolderSrc = FTApplication.ShareLiteSession.Folders.Add(m_oFolder.EntryID, m_oFolder.StoreID, , ManageWizardProgressBar)
            End If
            oFolderSrc.IgnoreEvents = True

            AddFolder(oFolderSrc.ID)
            If chkSubFolders.CheckState = CheckState.Checked AndAlso m_oFolder.Folders.Count <> 0 Then
                cSubFolders = New Collection


                For lFolderCounter = 1 To m_oFolder.Folders.Count
                    oNewFolder = m_oFolder.Folders.Item(lFolderCounter)

                    oCurrentFolder = New FTFolder
                    oCurrentFolder.EntryID = oNewFolder.EntryID
                    oCurrentFolder.StoreID = oNewFolder.StoreID

                    cSubFolders.Add(oCurrentFolder, oCurrentFolder.EntryID)
                Next

            End If
            FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(oFolderSrc.EntryID)
            ' Unlike ShareFolderToNewUsers, an empty m_sNewMails does not stop the send here.
            If m_oFolder.Items.Count > 0 Then
                oFolderSrc.ResendEx(Join(sArguments, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sGUID, ManageWizardProgressBar)

            Else
                oFolderSrc.Send(Join(sArguments, FTApplication.Delimiter))
                ItemsSent()
                Exit Sub
            End If

            oFolderSrc = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Continues the sharing chain after a folder has been handled. A non-empty sEntryId names a
    ''' folder whose new users first get a plain Send. Then either the next queued subfolder is
    ''' shared or, once cSubFolders is Nothing, the wizard moves on one step.
    ''' </summary>
    Public Sub ItemsSent(Optional ByVal sEntryId As String = "")
        Try
            Dim oFolder As Redemption.RDOFolder = Nothing
            Dim oFolderSrc As shareLite3.Folder = Nothing
            Dim sArguments() As String
            sArguments = Nothing
            'This is used from the Resend after sending the item.
            'If we are geting back the SubFolders, else we only refres the Wizzard step.
            If Len(sEntryId) Then
                'sending to already shared folders
                Try
                    ' The lookup passes only the EntryID, with no store ID. Any failure leaves
                    ' oFolderSrc as Nothing, and the Send below is then skipped.
                    oFolder = FTApplication.RDOSession.GetFolderFromID(sEntryId)
                    oFolderSrc = FTApplication.ShareLiteSession.Folders.Find(, oFolder.EntryID, oFolder.StoreID)
                Catch
                End Try
                If Not oFolderSrc Is Nothing Then
                    ' Uses the same three-slot argument layout as the share methods, with the
                    ' m_sNewMails from the last GetEmails call.
                    ReDim sArguments(2)
                    sArguments(0) = oFolder.EntryID
                    sArguments(1) = m_sNewMails
                    oFolderSrc.Send(Join(sArguments, FTApplication.Delimiter))
                End If
                oFolderSrc = Nothing
                oFolder = Nothing

            End If

            ' Nothing here means either no subfolders were queued or ShareSubfolder has just
            ' popped the last one.
            If cSubFolders Is Nothing Then
                m_iStep += 1 'completed...
                Me.LoadStep()
                Exit Sub
            End If

            If m_bSharedFolder Then
                ShareSubfolderToNewUsers()
            Else
                ShareSubfolder()
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes every list view user with a non-empty email (second column) into Recipients for
    ''' m_oFolder, replacing any earlier row. Returns in sNewEmails the semicolon list of those
    ''' users whose third column is not "1". For example, rows (u1, "1") and (u2, "0") are both
    ''' stored, but only "u2" is returned.
    ''' </summary>
    Private Sub GetEmails(ByRef sNewEmails As String, Optional ByRef sOldEmails As String = "", Optional ByVal bOnlyNew As Boolean = True)
        Try
            Dim lListCount As Short
            Dim sUsers As String
            sUsers = ""
            'This is for getting only the old Emails
            If Not bOnlyNew Then
                ' Read before the insert loop, so sOldEmails holds the recipients as stored before
                ' this call, including ones about to be rewritten. When the folder has no rows,
                ' sOldEmails keeps the caller's value.
                Using oCommand As New SQLiteCommand(FTApplication.Database.Connection)
                    oCommand.CommandText = "SELECT email FROM Recipients WHERE folderID = @folderID"
                    oCommand.Parameters.Add("@folderID", DbType.String).Value = m_oFolder.EntryID
                    Using oDataReader As SQLiteDataReader = oCommand.ExecuteReader()
                        If oDataReader.HasRows Then
                            Dim sbSelect As System.Text.StringBuilder = New System.Text.StringBuilder()
                            Do While oDataReader.Read()
                                sbSelect.Append(";")
                                sbSelect.Append((oDataReader.Item(0)).ToString())
                            Loop
                            sUsers = (sbSelect.ToString())
                            ' Each email is prefixed with ";", so Mid from position 2 drops only
                            ' the first one: ";a;b" becomes "a;b".
                            sOldEmails = Mid(sUsers, 2)
                            sUsers = ""
                        End If
                    End Using
                End Using
            End If


            ' All deletes and inserts share one transaction. Any failure rolls back every row and
            ' clears sUsers, so sNewEmails comes back empty.
            Using oTransaction = FTApplication.Database.Connection.BeginTransaction
                Try
                    For lListCount = 0 To lvUsers.Items.Count - 1
                        If lvUsers.Items.Item(lListCount).SubItems.Item(1).Text.Length > 0 Then
                            Using oCommand As New SQLiteCommand(FTApplication.Database.Connection)
                                ' Deleting first keeps a single row per email and folder when a
                                ' user is saved again.
                                oCommand.CommandText = "DELETE FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                                oCommand.Parameters.Add("@eMail", DbType.String).Value = lvUsers.Items.Item(lListCount).SubItems(1).Text
                                oCommand.Parameters.Add("@folderID", DbType.String).Value = m_oFolder.EntryID
                                oCommand.ExecuteNonQuery()
                            End Using
                            Using oCommand As New SQLiteCommand(FTApplication.Database.Connection)
                                ' bool is always 1. lastupdated passes the local time through
                                ' SQLite datetime(), StatusChanged stores the same string as is,
                                ' and lastreceived starts at the fixed baseline built with
                                ' DateSerial.
                                oCommand.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) VALUES (@fullname, @eMail, 1, @status, datetime(datetime(@timeNow)), @unifyTime, @folderID, @timeNow)"
                                oCommand.Parameters.Add("@fullname", DbType.String).Value = lvUsers.Items.Item(lListCount).SubItems(0).Text
                                oCommand.Parameters.Add("@eMail", DbType.String).Value = lvUsers.Items.Item(lListCount).SubItems(1).Text

                                ' status takes whatever GetRights returns at insert time.
                                oCommand.Parameters.Add("@status", DbType.Int32).Value = GetRights()
                                oCommand.Parameters.Add("@timeNow", DbType.String).Value = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") 'Time Now
                                oCommand.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss") 'lastreceived
                                oCommand.Parameters.Add("@folderID", DbType.String).Value = m_oFolder.EntryID
                                oCommand.ExecuteNonQuery()
                            End Using

                            ' Users marked "1" in the third column are saved but left out of the
                            ' returned new-user list.
                            If lvUsers.Items(lListCount).SubItems.Item(2).Text <> "1" Then
                                sUsers = sUsers + ";" + lvUsers.Items.Item(lListCount).SubItems(1).Text
                            End If
                        End If
                    Next
                    oTransaction.Commit()
                Catch ex As Exception
                    oTransaction.Rollback()
                    sUsers = ""
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                End Try
            End Using

            ' Mid(..., 2) drops the leading ";". An empty sUsers gives an empty result.
            sNewEmails = Mid(sUsers, 2)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Upserts the GeneralINFO row for m_oFolder with sUniversalID, then stores each option
    ''' checkbox as a folder flag. It also syncs the shared-folder map, the sensitive-folder list
    ''' and the folder password. The row is keyed by m_oFolder.EntryID; only the universal ID comes
    ''' from the argument.
    ''' </summary>
    Private Sub AddFolder(ByVal sUniversalID As String)
        Try
            Using oSqlCommand As New SQLiteCommand(FTApplication.Database.Connection)
                oSqlCommand.CommandText = "SELECT * FROM GeneralINFO WHERE folderID = @folderID"
                oSqlCommand.Parameters.Add("@folderID", DbType.String).Value = m_oFolder.EntryID
                Using oAdapter As New SQLiteDataAdapter(oSqlCommand)
                    Using oTable As New DataTable
                        oAdapter.Fill(oTable)
                        ' With no row, a new one is inserted with corfoldID equal to folderID and
                        ' the default flags. With an existing row, only updateable and universalID
                        ' change, so its flags, storeID and other columns are kept.
                        If oTable.Rows.Count = 0 Then
                            ' Insert new record
                            Using oCommand As SQLiteCommand = New SQLiteCommand(FTApplication.Database.Connection)
                                oCommand.CommandText = "INSERT INTO GeneralINFO (folderID, corfoldID, updateable, import, readonly, flags, storeID, universalID) VALUES (@folderID, @folderID, 1, 0 , 0, @DEFAULT_FLAG, @storeID, @universalID)"
                                oCommand.Parameters.Add("@folderID", DbType.String).Value = m_oFolder.EntryID
                                oCommand.Parameters.Add("@DEFAULT_FLAG", DbType.Int32).Value = FTDatabase.DefaultFlags
                                oCommand.Parameters.Add("@storeID", DbType.String).Value = m_oFolder.StoreID
                                oCommand.Parameters.Add("@universalID", DbType.String).Value = sUniversalID
                                oCommand.ExecuteNonQuery()
                            End Using
                        Else
                            ' Update existing record
                            Using oCommand As SQLiteCommand = New SQLiteCommand(FTApplication.Database.Connection)
                                oCommand.CommandText = "UPDATE GeneralINFO SET updateable = 1, universalID = @universalID WHERE folderID = @folderID"
                                oCommand.Parameters.Add("@folderID", DbType.String).Value = m_oFolder.EntryID
                                oCommand.Parameters.Add("@universalID", DbType.String).Value = sUniversalID
                                oCommand.ExecuteNonQuery()
                            End Using
                        End If
                    End Using
                End Using
            End Using


            ' IIf returns an Object holding the Boolean. Each flag is written whether or not it
            ' changed.
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.Notes, IIf(chkNotesAndComments.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.Attachment, IIf(chkAttachments.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.PrivatePersonal, IIf(chkPrivatePersonal.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.EmbebedApp, IIf(chkBlankApp.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.BirthdaysAndAnniversaries, IIf(chkBirthdaysAndAnniversaries.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.Holidays, IIf(chkHolidays.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.SubFolders, IIf(chkSubFolders.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
            If chkSubFolders.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' Watched from now on, as the Management Panel does, so a new subfolder is offered.
                If FTApplication.SharedFolders Is Nothing Then FTApplication.SharedFolders = New Dictionary(Of String, FTSharedFolder)()
                ' Any earlier entry is removed first, so re-running the wizard leaves one new
                ' FTSharedFolder for this EntryID instead of throwing on a duplicate key.
                If FTApplication.SharedFolders.ContainsKey(m_oFolder.EntryID) Then FTApplication.SharedFolders.Remove(m_oFolder.EntryID)
                FTApplication.SharedFolders.Add(m_oFolder.EntryID, New FTSharedFolder().AddFolder(m_oFolder.EntryID))
            End If
            If chkPrivateByDefault.CheckState = System.Windows.Forms.CheckState.Checked Then
                FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.PrivateOnTop, True)
                ' The list is refreshed only when an entry was actually added or removed.
                If Not FTApplication.CurrentApplication.SensitiveFoldersList.ContainsKey(m_oFolder.EntryID) Then
                    FTApplication.CurrentApplication.SensitiveFoldersList.Add(m_oFolder.EntryID, m_oFolder.StoreID)
                    FTApplication.CurrentApplication.RefreshSensitiveFoldersList()
                End If
            Else
                FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, FTApplication.FolderFlag.PrivateOnTop, False)
                If FTApplication.CurrentApplication.SensitiveFoldersList.ContainsKey(m_oFolder.EntryID) Then
                    FTApplication.CurrentApplication.SensitiveFoldersList.Remove(m_oFolder.EntryID)
                    FTApplication.CurrentApplication.RefreshSensitiveFoldersList()
                End If
            End If

            ' With encryption checked but no password entered, nothing is written and any stored
            ' password stays. Unchecking it removes the password stored for this universal ID and
            ' clears m_sPassword.
            If chkEncryption.CheckState = System.Windows.Forms.CheckState.Checked Then
                If Len(m_sPassword) Then
                    If Not FTApplication.Database.AddFolderPassword(m_sPassword, sUniversalID) Then
                        FTErrorLogger.Log(Err, "Faild to add folder password to DB", "frmWizard_AddFolder()", "")
                    End If
                End If
            Else
                FTApplication.Database.RemoveFolderPassword(sUniversalID)
                m_sPassword = ""
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's ByRef filter variables from the wizard's shared state. Returns True only
    ''' while m_WizardLoaded is set; otherwise, or after an exception, it returns False. Being
    ''' Shared, it reads only Shared fields, including m_oFolder, so all callers see one wizard's
    ''' settings.
    ''' </summary>
    Public Shared Function GetFilter(ByRef bResend As Boolean, ByRef bFilterByModified As Boolean, ByRef dtChangedFrom As Date, ByRef bFilterByStatus As Boolean, ByRef bCompleted As Boolean, ByRef bNotStarted As Boolean, ByRef bInProgress As Boolean, ByRef bDeferred As Boolean, ByRef bOnlyFuture As Boolean, ByRef bFilterBySenders As Boolean, ByRef colSenders As List(Of CRecipient), ByRef bFilterByCategories As Boolean, ByRef bInclude As Boolean, ByRef colCategories As List(Of FTCategory), ByRef bDoNotSendAtt As Boolean, ByRef dtInFuture As Date) As Boolean
        Try
            If m_WizardLoaded Then
                ' With m_bFilter set, every setting the user chose is copied. Otherwise only
                ' defaults for the folder's item type are set, and the remaining arguments keep
                ' the caller's values.
                If m_bFilter Then
                    bResend = True
                    bFilterByModified = m_bFilterByModified
                    dtChangedFrom = m_dtChangedFrom
                    bFilterByStatus = m_bFilterByStatus
                    bCompleted = m_bCompleted
                    bNotStarted = m_bNotStarted
                    bInProgress = m_bInProgress
                    bDeferred = m_bDeferred
                    bOnlyFuture = m_bOnlyFuture
                    bFilterBySenders = m_bFilterBySenders
                    colSenders = m_colSenders
                    bFilterByCategories = m_bFilterByCategories
                    bInclude = m_bInclude
                    colCategories = m_colCategories
                    bDoNotSendAtt = m_bDoNotSendAtt
                    dtInFuture = m_dtInFuture
                Else

                    'Automatic filters for the different folder types
                    bResend = True


                    ' Item types not listed below get only bResend = True.
                    Select Case m_oFolder.DefaultItemType
                        'agenda - resend appointments in the future
                        Case Redemption.rdoItemType.olAppointmentItem
                            bOnlyFuture = True

                        'contacts
                        Case Redemption.rdoItemType.olContactItem
                            ' For contacts, journals and notes a start date is filled in while
                            ' bFilterByModified stays False. For journals and notes it is three
                            ' months before the call.
                            bFilterByModified = False
                            'Now at a specific distance. 200 years backwards
                            dtChangedFrom = DateAdd(DateInterval.Year, -200, Now)

                            'journal - modified
                        Case Redemption.rdoItemType.olJournalItem
                            bFilterByModified = False
                            dtChangedFrom = DateAdd(DateInterval.Month, -3, Now)

                            'notes - modified
                        Case Redemption.rdoItemType.olNoteItem
                            bFilterByModified = False
                            dtChangedFrom = DateAdd(DateInterval.Month, -3, Now)

                            'tasks - not(start) or in progress or deferred
                        Case Redemption.rdoItemType.olTaskItem
                            ' Completed tasks are not selected here, and bCompleted keeps the
                            ' caller's value.
                            bNotStarted = True
                            bInProgress = True
                            bDeferred = True
                            bFilterByStatus = True

                            'mail - by time, the last week
                        Case Redemption.rdoItemType.olMailItem
                            'When you create a new folder VelveVik sets it as mail so if
                            'the user hasn't put a default type the filter will be for mail folders
                            bFilterByModified = True
                            ' WeekOfYear with -1 subtracts seven days, so a call at noon on a
                            ' Friday gives noon on the previous Friday.
                            dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -1, Now)

                    End Select
                End If
                ' Reached only when the wizard is loaded. Otherwise the function falls through and
                ' returns the default False.
                Return True
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function


End Class
