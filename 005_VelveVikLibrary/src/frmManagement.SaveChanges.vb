' Handles a form's folder-tree and context-menu actions, and saves a folder's recipient list from
' a ListView into the SQLite Recipients table before sending the folder to newly active
' recipients. SaveChangesRoutine is the entry point for saving: it may first reset statuses, then
' calls Save_Changes, which writes every row inside one transaction. Save_Changes also fills the
' shared cDisabledRecipients field with recipients switched from active to inactive.
' SaveChangesRoutine merges that field into the caller's removed collection, clears it, passes the
' collection to FTHelper.SendRemoved and marks the folder updateable only if active recipients
' remain. Save_Changes must therefore run before the field is read, and the field is Nothing again
' afterward.
Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

#Region "Controls management"
    ''' <summary>
    ''' Expands the given node and each ancestor above it, stopping at the first node whose Name
    ''' equals the Name of the tree's first root node. That root is not expanded itself, and if Node
    ''' is the root nothing happens. If no ancestor matches, Parent becomes Nothing, and the
    ''' resulting exception is caught and logged.
    ''' </summary>
    Private Sub ExpandNodeToTop(ByVal Node As TreeNode)
        Try
            Dim tnFTStore As TreeNode = Me.FolderTree.Nodes(0)
            Dim tnCurrent As TreeNode = Node
            While tnFTStore.Name <> tnCurrent.Name
                tnCurrent.Expand()
                tnCurrent = tnCurrent.Parent
            End While
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub
    ''' <summary>
    ''' Dispatches on the clicked item's Name. Every action works on the folder whose entry ID is
    ''' stored in the selected tree node's Name. Any exception not caught inside a branch is logged
    ''' and suppressed here.
    ''' </summary>
    Private Sub MPContextMenuStrip_ItemClicked(ByVal sender As System.Object, _
                                          ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MPContextMenuStrip.ItemClicked
        '--- here we must process our items
        Try
            Select Case e.ClickedItem.Name
                Case "ShowUpdatesReportToolStripMenuItem"
                    Dim sFolderID As String
                    Dim oFolder As Redemption.RDOFolder = Nothing
                    Dim frmUpdatesLogForSelectedFolder As New frmUpdatesLog
                    ' An empty node Name means there is no folder entry ID, so no report is
                    ' opened.
                    sFolderID = FolderTree.SelectedNode.Name
                    If Len(sFolderID) = 0 Then
                        Exit Sub
                    End If
                    ' A failed lookup is swallowed and leaves oFolder Nothing, which ends the
                    ' handler at the next check.
                    Try
                        oFolder = FTApplication.RDOSession.GetFolderFromID(sFolderID, , )
                    Catch
                    End Try
                    If oFolder Is Nothing Then
                        Exit Sub
                    End If
                    ' When the database holds a log for this folder, the report form is
                    ' initialised with the folder's default message class and name; otherwise it
                    ' gets empty strings.
                    If FTApplication.Database.IsLogForFolder(oFolder.EntryID) Then

                        frmUpdatesLogForSelectedFolder.Init(oFolder.DefaultMessageClass, oFolder.Name, 0, "", -1)

                    Else
                        frmUpdatesLogForSelectedFolder.Init("", "", 0, "", -1)
                    End If
                    oFolder = Nothing
                Case "RemoveRemindersToolStripMenuItem"
                    FTHelper.RemoveReminders(FolderTree.SelectedNode.Name)
                Case "ReconfigurateToOtherFolderToolStripMenuItem"
                    Dim frmMoveFolder As New frmMoveFolder
                    frmMoveFolder.txtEntryidFromM = Me.FolderTree.SelectedNode.Name
                    Try
                        ' This form is hidden before the move form is initialised with a reference
                        ' to it. Any exception from Init is swallowed without logging.
                        Me.Hide()
                        frmMoveFolder.Init(Me)
                    Catch
                    Finally
                    End Try
                Case "DisableFolderSharingToolStripMenuItem"
                    Dim frm As New frmDisableFolderSharing
                    frm.Init(FolderTree.SelectedNode.Name, Me)
            End Select
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#End Region
#Region "Recepient handling"

    ''' <summary>
    ''' Writes every ListView row into Recipients within one transaction, keyed by email and
    ''' folderID. Column 2 is the email, column 1 the full name, column 3 the localized rights
    ''' label, and the check box sets the active flag (bool). Recipients that become active are
    ''' collected into a semicolon-terminated list, and the folder is sent to them. Recipients
    ''' switched from active to inactive are recorded in cDisabledRecipients. Any failure rolls the
    ''' transaction back and is logged and rethrown. r_bResent reports whether a send was made.
    ''' </summary>
    Private Sub Save_Changes(ByRef lv As ListView, ByRef folderID As String, ByRef StoreID As String, ByRef pcRemovedRecipients As Collection, ByRef r_bResent As Boolean)
        ''adding recipients from listview to recepients table
        Dim lvItem As ListViewItem
        ' This value is not reset per row. If a row's label matches none of the three localized
        ' texts, the rights of the previous row are written, or the enum's default for the first
        ' row.
        Dim rightsCommonsAccess As CRecipient.eRights
        Dim oFolder As shareLite3.Folder = Nothing
        Dim rdoFolder As Redemption.RDOFolder = Nothing
        Dim s_NewRecipients As String = ""
        Dim i As Int16
        Dim Message As New FTEntryRem
        Try
            r_bResent = False
            cDisabledRecipients = New Collection
            ' Holds two slots, later filled with the folder ID and the recipient list and joined
            ' with FTApplication.Delimiter as the argument to the folder send calls.
            Dim contactsToInsert(1) As String
            Using tran As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction
                Try
                    For Each lvItem In lv.Items
                        Try
                            Select Case lvItem.SubItems(3).Text
                                Case FTApplication.GetLocalizedText("mFormSubs", "View")
                                    rightsCommonsAccess = CRecipient.eRights.OnlyView
                                Case FTApplication.GetLocalizedText("mFormSubs", "Full")
                                    rightsCommonsAccess = CRecipient.eRights.FullRights
                                Case FTApplication.GetLocalizedText("mFormSubs", "FullNoDelete")
                                    rightsCommonsAccess = CRecipient.eRights.FullNoDelete
                            End Select
                            Dim mail As String = lvItem.SubItems(2).Text
                            Using comm As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                comm.CommandText = "SELECT bool FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                                comm.Parameters.Add("@eMail", DbType.String).Value = mail
                                comm.Parameters.Add("@folderID", DbType.String).Value = folderID
                                Using DA As New SQLite.SQLiteDataAdapter(comm)
                                    Using DT As New DataTable
                                        DA.Fill(DT)
                                        ' An existing row is updated in place, and status and
                                        ' StatusChanged are rewritten even when nothing else
                                        ' changed.
                                        If DT.Rows.Count > 0 Then '----recipient exists as record in DB
                                            If lvItem.Checked Then
                                                If FTApplication.Database.ActiveRecipient(folderID, mail) = False Then s_NewRecipients &= mail & ";"
                                                Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                    com.CommandText = "UPDATE Recipients SET bool = 1, status = @status, StatusChanged = @timeNow WHERE email = @eMail AND folderID = @folderID"
                                                    com.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(rightsCommonsAccess)
                                                    com.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                                    com.Parameters.Add("@eMail", DbType.String).Value = mail
                                                    com.Parameters.Add("@folderID", DbType.String).Value = folderID
                                                    com.ExecuteNonQuery()
                                                End Using
                                            Else 'recipient should be deactivated
                                                Dim x As DataRow = DT.Rows(0)
                                                ' Column 0 of the SELECT is bool. Only a recipient
                                                ' that was active becomes a disabled entry, so
                                                ' unchecking an already inactive one reports
                                                ' nothing.
                                                If Convert.ToBoolean(x(0)) Then 'wasDeleted since it was active before
                                                    Message.isPresent = False
                                                    Message.wasPresent = True
                                                    Message.eMail = mail
                                                    cDisabledRecipients.Add(Message)
                                                    ' A new FTEntryRem is created after each Add so the
                                                    ' collection never holds the same object twice.
                                                    Message = New FTEntryRem
                                                End If
                                                Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                    com.CommandText = "UPDATE Recipients SET bool = 0, status = @status, StatusChanged = @timeNow WHERE email = @eMail AND folderID = @folderID"
                                                    com.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(rightsCommonsAccess)
                                                    com.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                                    com.Parameters.Add("@eMail", DbType.String).Value = mail
                                                    com.Parameters.Add("@folderID", DbType.String).Value = folderID
                                                    com.ExecuteNonQuery()

                                                End Using
                                            End If
                                        Else '---recipient not in db.add him/her
                                            ' For a recipient absent from the table, a checked row
                                            ' is inserted active and queued for sending, and an
                                            ' unchecked row is inserted inactive.
                                            If lvItem.Checked Then
                                                s_NewRecipients &= mail & ";"

                                                Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                    com.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) " &
                                                                      "VALUES(@fullName, @eMail, 1,  @status, @unifyTime, @unifyTime, @folderID, @timeNow)"
                                                    com.Parameters.Add("@fullName", DbType.String).Value = lvItem.SubItems(1).Text
                                                    com.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(rightsCommonsAccess)
                                                    com.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                                    ' lastupdated and lastreceived both start at the
                                                    ' fixed value 1990-01-01 00:00:00, formatted like
                                                    ' the other timestamps.
                                                    com.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
                                                    com.Parameters.Add("@eMail", DbType.String).Value = mail
                                                    com.Parameters.Add("@folderID", DbType.String).Value = folderID
                                                    com.ExecuteNonQuery()
                                                End Using
                                            Else 'recipient is unchecked. add as inactive
                                                Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                    com.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) " &
                                                                      "VALUES(@fullName, @eMail, 0, @status, @unifyTime, @unifyTime, @folderID, @timeNow)"
                                                    com.Parameters.Add("@fullName", DbType.String).Value = lvItem.SubItems(1).Text
                                                    com.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(rightsCommonsAccess)
                                                    com.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                                    com.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
                                                    com.Parameters.Add("@eMail", DbType.String).Value = mail
                                                    com.Parameters.Add("@folderID", DbType.String).Value = folderID
                                                    com.ExecuteNonQuery()
                                                End Using
                                            End If
                                        End If
                                    End Using
                                End Using
                            End Using
                        Catch ex As Exception
                            ' A failing row is logged with its stack and rethrown. This abandons
                            ' the remaining rows and reaches the rollback below.
                            FTErrorLogger.Log(Nothing, ex.Message, "frmSubs_SaveChanges", "Stack = " & ex.StackTrace)
                            Throw
                        End Try

                    Next
                    ' The send step runs only when at least one recipient became active during
                    ' this save.
                    If s_NewRecipients <> "" Then
                        r_bResent = True
                        FTApplication.ManageProgressBar = New FTManageProgressBar
                        FTApplication.ManageProgressBar.sFolderName = FTHelper.GetFolderName(folderID, StoreID)
                        FTApplication.ManageProgressBar.sEntryID = folderID
                        Try
                            ' Looks up the shareLite folder by its entry ID and the store ID that
                            ' Redemption reports for it. Any failure leaves oFolder Nothing.
                            oFolder = FTApplication.ShareLiteSession.Folders.Find(, folderID, FTApplication.RDOSession.GetFolderFromID(folderID, , ).StoreID)
                        Catch

                        End Try
                        ' When the folder is not yet registered, it is added and then looked up
                        ' again, using the universal ID from the database when one is stored.
                        ' IgnoreEvents is set only on a newly added folder.
                        If oFolder Is Nothing Then
                            Dim sUniversalID As String
                            sUniversalID = FTApplication.Database.GetUniversalIDFromDB(folderID)
                            If sUniversalID <> "" Then
                                FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID, , ).StoreID, sUniversalID, FTApplication.ManageProgressBar)
                            Else
                                FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID, , ).StoreID, , FTApplication.ManageProgressBar)
                            End If
                            Try
                                oFolder = FTApplication.ShareLiteSession.Folders.Find(, folderID, FTApplication.RDOSession.GetFolderFromID(folderID, , ).StoreID)
                                oFolder.IgnoreEvents = True
                            Catch
                            End Try
                        End If
                        Dim sJobID As String
                        ' The job ID is a fresh GUID with "F" appended.
                        sJobID = FTHelper.CreateGUID() & "F"
                        contactsToInsert(0) = folderID
                        contactsToInsert(1) = s_NewRecipients
                        rdoFolder = FTApplication.RDOSession.GetFolderFromID(folderID, StoreID)
                        ' Mail, appointment and task folders that hold items get ResendEx, and
                        ' such a folder with no items gets a plain Send. Every other folder type
                        ' gets Resend. Both resend paths first register the folder with
                        ' AddFolderToIgnoreUpdateLogs; the Send path does not.
                        If rdoFolder.DefaultItemType = Redemption.rdoItemType.olMailItem Or _
                            rdoFolder.DefaultItemType = Redemption.rdoItemType.olAppointmentItem Or _
                            rdoFolder.DefaultItemType = Redemption.rdoItemType.olTaskItem Then
                            If rdoFolder.Items.Count <> 0 Then
                                FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(oFolder.EntryID)
                                oFolder.ResendEx(Join(contactsToInsert, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sJobID, FTApplication.ManageProgressBar)
                            Else
                                oFolder.Send(Join(contactsToInsert, FTApplication.Delimiter))
                            End If

                        Else
                            FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(oFolder.EntryID)
                            oFolder.Resend(Join(contactsToInsert, FTApplication.Delimiter), sJobID, True, FTApplication.ManageProgressBar)
                        End If
                        rdoFolder = Nothing
                    End If
                    ' The Collection is 1-based, and its items are accessed late-bound, so each
                    ' must expose isPresent, wasDeleted and eMail. Entries with isPresent False
                    ' are marked wasDeleted, and their rows for this folder are deleted.
                    For i = 1 To pcRemovedRecipients.Count 'removing removed contacts from table Recipients
                        If Not pcRemovedRecipients(i).isPresent Then
                            pcRemovedRecipients(i).wasDeleted = True
                            Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                com.CommandText = "DELETE FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                                com.Parameters.Add("@eMail", DbType.String).Value = pcRemovedRecipients(i).eMail
                                com.Parameters.Add("@folderID", DbType.String).Value = folderID
                                com.ExecuteNonQuery()
                            End Using
                        End If
                    Next
                    oFolder = Nothing
                    lvItem = Nothing
                    ' The commit happens only after the send and the deletions, so an exception
                    ' from either rolls back every row change of this save.
                    tran.Commit()
                Catch ex As Exception
                    tran.Rollback()
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                    Throw
                End Try
            End Using

        Catch ex As Exception
            ' An exception already handled by the inner catch is logged here a second time before
            ' it propagates to the caller.
            FTErrorLogger.Log(Nothing, ex.Message, "frmSubs_SaveChanges", "Stack = " & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves a folder's recipients and returns the result of FTHelper.SendRemoved for the removed
    ''' and disabled recipients. pcRemoved and r_bResent are ByRef: the caller receives r_bResent
    ''' from Save_Changes and finds its pcRemoved variable set to Nothing. Exceptions from
    ''' Save_Changes are not caught here.
    ''' </summary>
    Public Function SaveChangesRoutine(ByRef lvRecipients As ListView, ByRef folderID As String, ByRef StoreID As String, ByRef pcRemoved As Collection, Optional ByRef readonly_Renamed As Int16 = 0, Optional ByRef r_bResent As Boolean = False) As STRUCT_REMOVEDMAIL
        Dim i As Int32
        Dim j As Int16
        Dim removedMail As STRUCT_REMOVEDMAIL
        r_bResent = False
        ' When readonly_Renamed is 1, every row of the folder whose status differs is set to
        ' status 1 before the ListView is saved. This update runs outside the Save_Changes
        ' transaction, so it remains even if that save rolls back. Rows present in the ListView
        ' then get their own status from Save_Changes.
        If readonly_Renamed = 1 Then 'grant change global read rights
            Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                com.CommandText = "UPDATE Recipients SET status = @status, StatusChanged = @timeNow WHERE status <> @status AND folderID = @folderID"
                com.Parameters.Add("@status", DbType.Int32).Value = readonly_Renamed
                com.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                com.Parameters.Add("@folderID", DbType.String).Value = folderID
                com.ExecuteNonQuery()
            End Using
        End If
        Save_Changes(lvRecipients, folderID, StoreID, pcRemoved, r_bResent)
        ' Disabled recipients are merged after Save_Changes has already run its delete loop. Their
        ' rows therefore stay in the table as inactive, and they are only passed on to
        ' SendRemoved, each with isPresent False and wasPresent True.
        For j = 1 To cDisabledRecipients.Count
            pcRemoved.Add(cDisabledRecipients(j))
        Next
        ' Clearing the shared field means it holds data only between a Save_Changes call and this
        ' merge.
        cDisabledRecipients = Nothing
        removedMail = FTHelper.SendRemoved(pcRemoved, folderID)
        Using com As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
            ' Counts active recipients. i stays 0 if the reader returns no row, and the folder is
            ' then marked not updateable.
            com.CommandText = "SELECT COUNT(*) FROM Recipients WHERE bool = 1 AND folderID = @folderID"
            com.Parameters.Add("@folderID", DbType.String).Value = folderID
            Using reader As SQLite.SQLiteDataReader = com.ExecuteReader
                If reader.HasRows Then
                    reader.Read()
                    i = Convert.ToInt32(reader(0))
                End If

            End Using
        End Using
        ' For example, two active rows give i = 2, so SetUpdateable receives True; zero active
        ' rows give False.
        FTApplication.Database.SetUpdateable(folderID, StoreID, (i > 0), "")
        ' Clears the caller's collection reference, because the parameter is ByRef.
        pcRemoved = Nothing
        Return removedMail
    End Function
#End Region


End Class
