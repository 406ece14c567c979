' Records a folder's sharing settings in the SQLite GeneralINFO and Recipients tables and keeps
' the shareLite3 session's folder list in step with them. AddSubFolder copies the settings and
' recipient list of the wizard's current folder (m_oFolder) onto another folder, inserting or
' updating that folder's row, then adds it to or drops it from the application's sensitive-folders
' list. IsSharedFolder and LoadSharedFolderCheckBoxes read the current folder's state to decide
' whether it counts as shared and to fill the wizard's option check boxes. CollectUsersList fills
' the list view lvUsers from Recipients, and DeleteRemovedUsers treats whatever lvUsers holds when
' it is called as the recipients to keep, removing the others and recursing into subfolders. All
' of them share m_oFolder, the Database connection and the form's controls.
Imports Redemption
Imports System.Data.SQLite

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "	DB"
    ''' <summary>
    ''' Returns True when FolderShareable accepts the target and the steps run to the end, and False
    ''' when it is not shareable or an exception reaches the outer handler and is logged. A failure
    ''' inside the write transaction is rolled back and logged there, and the function still returns
    ''' True.
    ''' </summary>
    Private Function AddSubFolder(ByVal sEntryId As String, ByVal sStoreId As String) As Boolean
        Try
            If FolderShareable(sEntryId, sStoreId) Then
                Dim UniversalFolder As String = ""
                Dim strSQL As String = ""
                Dim oUpdateable As Object = Nothing
                Dim oReadonly As Object = Nothing
                Dim oFlags As Object = Nothing

                Using command As SQLiteCommand = New SQLiteCommand(Database.Connection)
                    ' Reads the source folder's settings (m_oFolder, not the target). These three
                    ' values are copied to the target below, and this reader stays open while the
                    ' nested commands run.
                    command.CommandText = "SELECT updateable, readonly, flags FROM GeneralINFO WHERE folderID = @folderID"
                    command.Parameters.Add("@folderID", System.Data.DbType.String).Value = m_oFolder.EntryID
                    Using reader As SQLiteDataReader = command.ExecuteReader
                        reader.Read()
                        Using comUniversal As SQLiteCommand = New SQLiteCommand(Database.Connection)
                            Dim blnAlreadyInDB As Boolean = False
                            Dim Folder As shareLite3.Folder
                            Dim blnAlreadyExist As Boolean = False

                            ' Counts the target's GeneralINFO rows to choose between the UPDATE
                            ' and the INSERT statement built below.
                            comUniversal.CommandText = "SELECT COUNT(*) FROM GeneralINFO WHERE folderID = @folderID"
                            comUniversal.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId

                            Using mdReader As SQLiteDataReader = comUniversal.ExecuteReader
                                If mdReader.HasRows Then
                                    mdReader.Read()
                                    If Convert.ToInt32(mdReader.Item(0)) > 0 Then
                                        blnAlreadyInDB = True
                                    End If
                                End If

                                If blnAlreadyInDB Then
                                    UniversalFolder = ""
                                    ' For a target already in the table, any universal ID stored
                                    ' for it is reused, so the session folder keeps the same ID
                                    ' across runs.
                                    UniversalFolder = Database.GetUniversalIDFromDB(sEntryId)

                                    ' The source's updateable value decides the target's session
                                    ' state. For example, updateable 1 registers the target in the
                                    ' session, while 0 removes it from the session and from the
                                    ' storage files.
                                    If reader.Item(0) Then
                                        Try
                                            ' With no stored ID, the session assigns one through
                                            ' Add, and it is read back from Folder.ID to be saved
                                            ' in the row.
                                            If UniversalFolder = "" Then
                                                ShareLiteSession.Folders.Add(sEntryId, sStoreId)
                                                Folder = ShareLiteSession.Folders.Item(sEntryId)
                                                If Not Folder Is Nothing Then
                                                    UniversalFolder = Folder.ID
                                                End If
                                            Else
                                                ' Passing the stored ID to Add gives the session
                                                ' folder the universal ID already recorded for it.
                                                Folder = ShareLiteSession.Folders.Add(sEntryId, sStoreId, UniversalFolder)
                                            End If

                                            ' A Nothing folder throws here and the handler below
                                            ' passes it on, so the database write is skipped.
                                            Folder.IgnoreEvents = True
                                            If Not Database.GetUpdateable(sEntryId) Then blnAlreadyExist = True

                                        Catch ex As Exception
                                            Throw
                                        End Try
                                    Else
                                        ' Errors while removing are swallowed, so the row is still
                                        ' updated with the source's values afterwards.
                                        Try
                                            ShareLiteSession.Folders.Remove(sEntryId)
                                            Remove_from_StorageFiles(sEntryId)
                                        Catch ex As Exception

                                        End Try
                                    End If

                                    ' These values are bound as raw objects. The UPDATE also
                                    ' overwrites universalID with whatever was found above, which
                                    ' is empty in the removal branch.
                                    oUpdateable = reader.Item(0)
                                    oReadonly = reader.Item(1)
                                    oFlags = reader.Item(2)
                                    strSQL = "UPDATE GeneralINFO SET updateable = @updateable, readonly = @readonly, flags = @flags, universalID = @universalID WHERE folderID = @entryID"
                                Else
                                    UniversalFolder = ""

                                    ' For a new row, a truthy updateable adds the target to the
                                    ' session and finds it again by entry and store ID to read its
                                    ' new universal ID. Any error here is swallowed and leaves
                                    ' UniversalFolder empty, so the row is inserted with an empty
                                    ' universal ID.
                                    If reader.Item(0) Then
                                        Try
                                            ShareLiteSession.Folders.Add(sEntryId, sStoreId)
                                            Folder = ShareLiteSession.Folders.Find(, sEntryId, sStoreId)
                                            Folder.IgnoreEvents = True
                                            If Not Folder Is Nothing Then
                                                UniversalFolder = Folder.ID
                                            End If
                                            blnAlreadyExist = True
                                        Catch ex As Exception

                                        End Try
                                    End If

                                    oUpdateable = reader.Item(0)
                                    oReadonly = reader.Item(1)
                                    ' Here flags is converted to Int32 before binding, while the
                                    ' update branch binds it unchanged.
                                    oFlags = Convert.ToInt32(reader.Item(2))
                                    ' A new row gets an empty corfoldID and import fixed at 0, and
                                    ' takes the other settings from the source.
                                    strSQL = "INSERT INTO GeneralINFO (folderID, corfoldID, updateable, import, readonly, flags, storeID, universalID) VALUES (@entryID, '', @updateable, 0 ,@readonly, @flags, @storeID, @universalID)"
                                End If
                            End Using
                        End Using
                    End Using
                End Using

                ' The settings write and the recipient replacement share one transaction. If any
                ' step fails, both are rolled back together and the error is logged.
                Using transaction As SQLiteTransaction = Database.Connection.BeginTransaction
                    Try
                        Using command2 As SQLiteCommand = New SQLiteCommand(Database.Connection)
                            command2.CommandText = strSQL
                            command2.Parameters.AddWithValue("@entryID", sEntryId)
                            command2.Parameters.AddWithValue("@storeID", sStoreId)
                            command2.Parameters.AddWithValue("@updateable", oUpdateable)
                            command2.Parameters.AddWithValue("@readonly", oReadonly)
                            command2.Parameters.AddWithValue("@flags", oFlags)
                            ' If(UniversalFolder, "") turns Nothing into an empty string, so the
                            ' parameter always holds text.
                            command2.Parameters.AddWithValue("@universalID", If(UniversalFolder, ""))
                            command2.ExecuteNonQuery()
                            command2.Parameters.Clear()

                            ' command2 is reused for the read, and the Clear call above drops the
                            ' write's parameters so they are not sent again with this query.
                            command2.CommandText = "SELECT * FROM Recipients WHERE folderID = @folderID"
                            command2.Parameters.Add("@folderID", System.Data.DbType.String).Value = m_oFolder.EntryID
                            Using dataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(command2)
                                Using dtTable As DataTable = New DataTable
                                    ' All of the source's recipients are loaded into memory before
                                    ' the delete runs. When the target is the source itself, the
                                    ' rows are read, deleted and then inserted again instead of
                                    ' being lost.
                                    dataAdapter.Fill(dtTable)

                                    Using deleteCmd As SQLiteCommand = New SQLiteCommand(Database.Connection)
                                        ' Every existing recipient of the target is removed, so
                                        ' the target ends with exactly the source's list, or none
                                        ' if the source has none.
                                        deleteCmd.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                                        deleteCmd.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId
                                        deleteCmd.ExecuteNonQuery()
                                    End Using

                                    If dtTable.Rows.Count > 0 Then
                                        For Each row As DataRow In dtTable.Rows
                                            Using recipientCmd As SQLiteCommand = New SQLiteCommand(Database.Connection)
                                                ' Columns are read by position from SELECT *: 0 is
                                                ' fullname, 1 is email, 4 is bool and 5 is status.
                                                ' Both lastupdated and lastreceived get the same
                                                ' fixed date, and StatusChanged gets the current
                                                ' time.
                                                recipientCmd.CommandText = "INSERT INTO Recipients (fullname, email, lastupdated, lastreceived, bool, status, folderID, StatusChanged) VALUES (@fullname, @eMail, @unifyTime, @unifyTime, @bool, @status, @folderID, @timeNow)"
                                                recipientCmd.Parameters.Add("@fullname", System.Data.DbType.String).Value = row.Item(0).ToString
                                                recipientCmd.Parameters.Add("@eMail", System.Data.DbType.String).Value = row.Item(1).ToString
                                                ' DateSerial(1990, 1, 1) in this format gives
                                                ' "1990-01-01 00:00:00".
                                                recipientCmd.Parameters.Add("@unifyTime", System.Data.DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
                                                ' The Boolean is bound to an Int32-typed parameter.
                                                recipientCmd.Parameters.Add("@bool", System.Data.DbType.Int32).Value = Convert.ToBoolean(row.Item(4))
                                                recipientCmd.Parameters.Add("@status", System.Data.DbType.Int32).Value = Convert.ToInt32(row.Item(5))
                                                recipientCmd.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId
                                                recipientCmd.Parameters.Add("@timeNow", System.Data.DbType.String).Value = Now.ToString("yyyy-MM-dd HH:mm:ss")
                                                recipientCmd.ExecuteNonQuery()
                                            End Using
                                        Next
                                    End If
                                End Using
                            End Using
                        End Using

                        transaction.Commit()
                    Catch ex As Exception
                        transaction.Rollback()
                        FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
                    End Try
                End Using

                'SENSITIVE FOLDERS
                If Database.GetFlag(sEntryId, FTApplication.FolderFlag.PrivateOnTop) Then
                    ' The PrivateOnTop flag is read back after the commit, so membership in the
                    ' sensitive list follows the target's stored flag. The refresh runs only when
                    ' the list actually changes.
                    If Not CurrentApplication.SensitiveFoldersList.ContainsKey(sEntryId) Then
                        CurrentApplication.SensitiveFoldersList.Add(sEntryId, sStoreId)
                        Call CurrentApplication.RefreshSensitiveFoldersList()
                    End If
                Else
                    ' When the flag is cleared, a folder already listed is dropped, and the list
                    ' is refreshed.
                    If CurrentApplication.SensitiveFoldersList.ContainsKey(sEntryId) Then
                        CurrentApplication.SensitiveFoldersList.Remove(sEntryId)
                        Call CurrentApplication.RefreshSensitiveFoldersList()
                    End If
                End If

                Return True
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
        End Try
    End Function
#End Region

#Region "	Methods"

    ''' <summary>
    ''' Returns True when FolderShareable rejects the current folder or the session already holds
    ''' it, and otherwise the default False. For example, a shareable folder not in the session
    ''' gives False, and so does a logged exception.
    ''' </summary>
    Private Function IsSharedFolder() As Boolean
        Try
            Dim Folder As shareLite3.Folder
            Folder = Nothing
            Try
                ' A failing Find is ignored, which leaves Folder as Nothing so that only the
                ' FolderShareable test decides.
                Folder = ShareLiteSession.Folders.Find(, m_oFolder.EntryID, m_oFolder.StoreID)
            Catch
            End Try
            ' Or rather than OrElse means FolderShareable is called even when the folder was
            ' found.
            If Not FolderShareable(m_oFolder.EntryID, m_oFolder.StoreID) _
                Or Not Folder Is Nothing Then
                IsSharedFolder = True
            End If
            Folder = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
        End Try

    End Function

    ''' <summary>
    ''' Sets each option check box's visibility, enabled state and check from the current folder's
    ''' flags. Appointment folders get every option from its flag. Other folders have the blank-app
    ''' box hidden and the birthday and holiday boxes shown but disabled and unchecked.
    ''' </summary>
    Private Sub LoadSharedFolderCheckBoxes(ByVal oDefaultItemType As rdoItemType)
        Try
            Select Case oDefaultItemType
                Case rdoItemType.olAppointmentItem
                    chkNotesAndComments.Visible = True
                    chkNotesAndComments.Enabled = True
                    chkNotesAndComments.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.Notes), CheckState.Checked, CheckState.Unchecked)

                    chkAttachments.Visible = True
                    chkAttachments.Enabled = True
                    chkAttachments.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.Attachment), CheckState.Checked, CheckState.Unchecked)

                    chkPrivatePersonal.Visible = True
                    chkPrivatePersonal.Enabled = True
                    chkPrivatePersonal.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.PrivatePersonal), CheckState.Checked, CheckState.Unchecked)

                    ' The blank-app box is hidden and disabled while private-personal is checked,
                    ' but its checked state is still loaded from its flag.
                    chkBlankApp.Visible = IIf(chkPrivatePersonal.CheckState = CheckState.Checked, False, True)
                    chkBlankApp.Enabled = IIf(chkPrivatePersonal.CheckState = CheckState.Checked, False, True)
                    chkBlankApp.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.EmbebedApp), CheckState.Checked, CheckState.Unchecked)

                    chkBirthdaysAndAnniversaries.Visible = True
                    chkBirthdaysAndAnniversaries.Enabled = True
                    chkBirthdaysAndAnniversaries.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.BirthdaysAndAnniversaries), CheckState.Checked, CheckState.Unchecked)

                    chkHolidays.Visible = True
                    chkHolidays.Enabled = True
                    chkHolidays.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.Holidays), CheckState.Checked, CheckState.Unchecked)

                    ' The subfolders box is visible only when its flag is set, and its check comes
                    ' from the same flag, so whenever it is visible it is checked.
                    chkSubFolders.Visible = Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.SubFolders)
                    chkSubFolders.Enabled = True
                    chkSubFolders.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.SubFolders), CheckState.Checked, CheckState.Unchecked)

                    chkPrivateByDefault.Visible = True
                    chkPrivateByDefault.Enabled = True
                    chkPrivateByDefault.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.PrivateOnTop), CheckState.Checked, CheckState.Unchecked)

                Case Else
                    chkNotesAndComments.Visible = True
                    chkNotesAndComments.Enabled = True
                    chkNotesAndComments.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.Notes), CheckState.Checked, CheckState.Unchecked)

                    chkAttachments.Visible = True
                    chkAttachments.Enabled = True
                    chkAttachments.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.Attachment), CheckState.Checked, CheckState.Unchecked)

                    chkPrivatePersonal.Visible = True
                    chkPrivatePersonal.Enabled = True
                    chkPrivatePersonal.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.PrivatePersonal), CheckState.Checked, CheckState.Unchecked)

                    chkBlankApp.Visible = False
                    chkBlankApp.Enabled = False
                    chkBlankApp.CheckState = CheckState.Unchecked

                    chkBirthdaysAndAnniversaries.Visible = True
                    chkBirthdaysAndAnniversaries.Enabled = False
                    chkBirthdaysAndAnniversaries.CheckState = CheckState.Unchecked

                    chkHolidays.Visible = True
                    chkHolidays.Enabled = False
                    chkHolidays.CheckState = CheckState.Unchecked

                    ' Same rule as for appointment folders: the box is visible and checked only if
                    ' the SubFolders flag is set.
                    chkSubFolders.Visible = Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.SubFolders)
                    chkSubFolders.Enabled = True
                    chkSubFolders.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.SubFolders), CheckState.Checked, CheckState.Unchecked)

                    chkPrivateByDefault.Visible = True
                    chkPrivateByDefault.Enabled = True
                    chkPrivateByDefault.CheckState = IIf(Database.GetFlag(m_oFolder.EntryID, FTApplication.FolderFlag.PrivateOnTop), CheckState.Checked, CheckState.Unchecked)
            End Select


            ' For an encrypted folder, its password is loaded into m_sPassword, with the master
            ' password used when the folder has none. The encryption box is checked only when the
            ' Zip component is registered, and the password button is enabled only when that box
            ' is checked.
            If Database.IsEncrypted(m_oFolder.EntryID) Then
                m_sPassword = Database.GetFolderPassword(, m_oFolder.EntryID, m_oFolder.StoreID)
                If Len(m_sPassword) = 0 Then m_sPassword = Database.GetMasterPassword()
                chkEncryption.CheckState = IIf(Not Zip.ActivationState = zipState.NotRegistered, CheckState.Checked, CheckState.Unchecked)
                chkEncryption.Enabled = True
                cmdPassword.Enabled = IIf(chkEncryption.CheckState = CheckState.Checked, True, False)
            Else
                ' For an unencrypted folder, the box stays enabled so encryption can be switched
                ' on, but the password button starts disabled.
                chkEncryption.CheckState = CheckState.Unchecked
                chkEncryption.Enabled = True
                cmdPassword.Enabled = False
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lvUsers from the current folder's recipients whose bool is 1, one item per row with
    ''' image index 1, an email column and a fixed "1" column. cmbRights is set to index 0 when no
    ''' rows are found or any listed recipient's status is false, and is left alone otherwise.
    ''' </summary>
    Private Sub CollectUsersList()
        Try
            Dim oItem As ListViewItem = Nothing
            lvUsers.Items.Clear()

            Using command As SQLiteCommand = New SQLiteCommand(Database.Connection)
                command.CommandText = "SELECT fullname, email, status FROM Recipients WHERE bool = 1 AND folderID = @folderID"
                command.Parameters.Add("@folderID", System.Data.DbType.String).Value = m_oFolder.EntryID

                Using reader As SQLiteDataReader = command.ExecuteReader
                    If reader.HasRows Then

                        Do While reader.Read = True
                            oItem = lvUsers.Items.Add(reader.Item(0).ToString, 1)
                            oItem.SubItems.Add(reader.Item(1).ToString)
                            ' The third column is always "1", whatever status the row holds.
                            oItem.SubItems.Add("1")

                            If Not Convert.ToBoolean(reader.Item(2)) Then
                                cmbRights.SelectedIndex = 0
                            End If
                        Loop

                    Else
                        ' With no recipients, the method leaves before enabling cmdBack, so the
                        ' back button is enabled only when rows were found.
                        cmbRights.SelectedIndex = 0
                        Exit Sub
                    End If
                End Using
            End Using

            cmdBack.Enabled = True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' For one folder, collects the stored recipients whose email does not match any second column
    ''' in lvUsers, passes them to SendRemoved, then deletes them in a transaction. For example,
    ''' with a, b and c stored and a and c listed, only b is sent and deleted. If the SubFolders
    ''' flag is set, the same list is then applied to each direct subfolder.
    ''' </summary>
    Private Sub DeleteRemovedUsers(ByVal sEntryId As String)
        Try
            Dim blnExists As Boolean
            Dim oRcptCol As Collection = Nothing
            Dim ItemCount As Short
            Dim i As Short
            Dim folder As RDOFolder = Nothing
            Dim ObjRecipient As CRecipient

            Using RecCommand As SQLiteCommand = New SQLiteCommand(Database.Connection)
                RecCommand.CommandText = "SELECT email FROM Recipients WHERE folderID = @folderID"
                RecCommand.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId

                Using RecReader As SQLiteDataReader = RecCommand.ExecuteReader
                    ' A folder with no stored recipients returns here, which also skips its
                    ' subfolders.
                    If Not RecReader.HasRows Then Exit Sub

                    Dim Counter As Short

                    Do While RecReader.Read
                        For Counter = 0 To lvUsers.Items.Count - 1
                            ' Matching needs CompareTo to return 0 against the list item's email
                            ' column, so the stored address and the listed one must compare as
                            ' equal strings.
                            If RecReader.Item(0).ToString.CompareTo(lvUsers.Items.Item(Counter).SubItems(1).Text) = 0 Then
                                blnExists = True
                                Exit For
                            End If
                        Next

                        If Not blnExists Then
                            ObjRecipient = New CRecipient()
                            ObjRecipient.eMail = RecReader.Item(0).ToString

                            If oRcptCol Is Nothing Then oRcptCol = New Collection

                            Try
                                ' The collection is keyed by email. Adding a duplicate key throws
                                ' and is ignored, so each address is collected once.
                                oRcptCol.Add(ObjRecipient, ObjRecipient.eMail)
                            Catch
                            End Try

                            ObjRecipient = Nothing
                        End If
                        ' The flag is reset for the next stored row, because it is only ever set
                        ' to True inside the loop.
                        blnExists = False
                    Loop
                End Using
            End Using

            ' If nothing needs removing, the method returns without notifying, deleting or
            ' visiting subfolders.
            If oRcptCol Is Nothing Then Exit Sub

            ' Notification happens before the delete, so it is sent even if the delete is later
            ' rolled back.
            Call SendRemoved(oRcptCol, sEntryId)

            Using transaction As SQLiteTransaction = Database.Connection.BeginTransaction
                Try
                    Using command As SQLiteCommand = New SQLiteCommand(Database.Connection)
                        ' A VB Collection is indexed from 1, so the loop runs from 1 to Count.
                        For i = 1 To oRcptCol.Count
                            ObjRecipient = oRcptCol(i)
                            command.CommandText = "DELETE FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                            command.Parameters.Add("@eMail", System.Data.DbType.String).Value = ObjRecipient.eMail
                            command.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId
                            command.ExecuteNonQuery()
                        Next
                    End Using

                    transaction.Commit()
                Catch ex As Exception
                    transaction.Rollback()
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
                End Try
            End Using

            ' Subfolders are handled only when this folder's SubFolders flag is set. A failing
            ' GetFolderFromID leaves folder as Nothing, and the recursion is skipped.
            If Database.GetFlag(sEntryId, FTApplication.FolderFlag.SubFolders) Then
                Try
                    folder = FTApplication.RDOSession.GetFolderFromID(sEntryId)
                Catch
                End Try
                If Not folder Is Nothing Then
                    If folder.Folders.Count <> 0 Then
                        ItemCount = folder.Folders.Count
                        For i = 1 To ItemCount
                            ' Each subfolder recurses with its own entry ID, so its own SubFolders
                            ' flag decides whether the walk goes deeper.
                            DeleteRemovedUsers(folder.Folders(i).EntryID)
                        Next i
                    End If
                    folder = Nothing
                End If
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace)
        End Try
    End Sub

#End Region


End Class
