' Moves a mail folder's contents from one Redemption folder to another, keeping the shareLite3
' sync records and the SQLite tables pointed at the new folder. MoveItems calls CopyItems, which
' copies each item under a progress form, moves its universal ID to the copy, and on completion
' swaps the shareLite folder registration using ChangeDBInfo; MoveItems then deletes the
' originals. If the user cancels, UndoCopy gives the universal IDs back to the original items and
' deletes the copies. An empty source folder goes to LeaveItems, which only rewrites the database
' and the registration. Progress forms run on the calling thread and are refreshed by hand.
Imports Microsoft.VisualBasic
Imports System.Data.SQLite
Imports System.Threading

Public Class FTMoveFolder
    ''' <summary>
    ''' One copied item: its entry IDs before and after copying, the target store, and the universal
    ''' ID if it had a sync record (left Nothing otherwise); UndoCopy uses this to reverse the copy.
    ''' </summary>
    Public Structure ItemInfo
        Dim NewItemID As String
        Dim OldItemID As String
        Dim UniversalID As String
        Dim StoreID As String
    End Structure


    ''' <summary>
    ''' Returns the number of items copied, taken from the progress bar maximum. It returns 0 for an
    ''' empty folder (after LeaveItems), on cancel (Exit Function leaves the default) or on error,
    ''' and MoveItems treats 0 as nothing to delete.
    ''' </summary>
    Public Function CopyItems(ByVal oldFolder As Redemption.RDOFolder, ByVal newFolder As Redemption.RDOFolder) As Int16
        Dim frm As frmProgressBar = Nothing
        Try
            Dim item As Redemption.RDOMail
            ' An empty folder needs no copy or progress form; LeaveItems only relinks the records.
            If oldFolder.Items.Count = 0 Then
                LeaveItems(oldFolder, newFolder)
                Exit Function
            End If
            frm = New frmProgressBar

            'get the language strings for the moveformular from the dic
            frm.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Caption")
            frm.Label2.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label2.Caption1") & " " & oldFolder.FolderPath
            frm.Label3.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label3.Caption") & " " & newFolder.FolderPath

            frm.ProgressBar.Maximum = oldFolder.Items.Count
            frm.ProgressBar.Minimum = 0
            frm.ProgressBar.Step = 1
            frm.Show()
            frm.Refresh()

            Dim arrOldMailItems As New List(Of ItemInfo)

            For Each item In oldFolder.Items
                ' The label shows the progress value before stepping, so with 5 items the first
                ' pass reads 0 of 5.
                frm.Label1.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionA") & " " & frm.ProgressBar.Value & " " & _
                    FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionB") & " " & frm.ProgressBar.Maximum & " " & _
                    FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionC")
                frm.Label1.Refresh()

                item.CopyTo(newFolder)

                ' The copy is taken as the last item in the target collection, which is 1-based,
                ' so index Count.
                Dim newItem As Redemption.RDOMail = newFolder.Items.Item(newFolder.Items.Count)
                Dim oldItem As shareLite3.Item = Nothing
                Try
                    ' Items with no sync record are added to the undo list without a universal ID.
                    oldItem = FTApplication.ShareLiteSession.GetItemFromID(, item.EntryID, oldFolder.StoreID)
                Catch

                End Try

                ' The order is: read the lock state, delete the old record, remove any record
                ' already on the copy, import the universal ID under the copy's entry ID, then
                ' reapply the lock.
                If oldItem IsNot Nothing Then
                    Dim lock As Boolean = FTApplication.ShareLiteSession.IsItemLocked(item.EntryID, oldFolder.StoreID)
                    Dim uniID As String = oldItem.ID
                    FTApplication.ShareLiteSession.DeleteItem(uniID)
                    oldItem = Nothing
                    Try
                        oldItem = FTApplication.ShareLiteSession.GetItemFromID(, newItem.EntryID, newFolder.StoreID)
                    Catch

                    End Try
                    ' If the copy already has its own record, it is deleted so that only the
                    ' imported universal ID stays attached.
                    If oldItem IsNot Nothing Then
                        FTApplication.ShareLiteSession.DeleteItem(oldItem.ID)
                        oldItem = Nothing
                    End If
                    FTApplication.ShareLiteSession.ImportItem(uniID, newItem.EntryID, newFolder.StoreID)
                    If lock Then
                        FTApplication.ShareLiteSession.LockItem(newItem.EntryID, newFolder.StoreID, False)
                    End If
                    Dim newItemInfo As ItemInfo
                    newItemInfo.NewItemID = newItem.EntryID
                    newItemInfo.OldItemID = item.EntryID
                    newItemInfo.StoreID = newFolder.StoreID

                    newItemInfo.UniversalID = uniID
                    arrOldMailItems.Add(newItemInfo)
                Else
                    Dim copyInfo As ItemInfo
                    copyInfo.NewItemID = newItem.EntryID
                    copyInfo.OldItemID = item.EntryID
                    copyInfo.StoreID = newFolder.StoreID
                    arrOldMailItems.Add(copyInfo)
                End If
                ' Cancel is checked after each copy, so the item just copied is already in the
                ' list and is undone too.
                If frm.IsCanceled Then
                    UndoCopy(arrOldMailItems, oldFolder, newFolder)
                    frm.Close()
                    Exit Function
                End If
                frm.ProgressBar.PerformStep()

            Next

            ' Once every item is copied, cancelling is disabled before the folder registration
            ' changes.
            frm.cmdCancel.Enabled = False

            ' The old folder is unregistered before ChangeDBInfo here, while LeaveItems does it
            ' after; the new registration uses the universal ID read back from the database and
            ' ignores events.
            FTApplication.ShareLiteSession.Folders.Remove(oldFolder.EntryID)
            Dim UIID = ChangeDBInfo(oldFolder, newFolder)
            Dim tempSyncFolder As shareLite3.Folder = FTApplication.ShareLiteSession.Folders.Add(newFolder.EntryID, newFolder.StoreID, UIID)
            tempSyncFolder.IgnoreEvents = True
            ' The maximum is read before Close, because it is the return value.
            Dim intMailCount = frm.ProgressBar.Maximum
            frm.Close()
            Return intMailCount
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            If frm IsNot Nothing Then frm.Close()
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Copies first, then deletes the originals only if CopyItems reports a nonzero count.
    ''' </summary>
    Public Sub MoveItems(ByRef oldFolder As Redemption.RDOFolder, ByRef newFolder As Redemption.RDOFolder)
        On Error GoTo err_

        Dim MsgCount = CopyItems(oldFolder, newFolder)

        If MsgCount = 0 Then
            Exit Sub
        End If

        Dim OldFolderMsgId As String
        Dim frm As New frmProgressBar
        frm.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Caption")
        frm.Label2.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label2.Caption1") & " " & _
                          oldFolder.FolderPath
        frm.Label3.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label3.Caption") & " " & _
                          newFolder.FolderPath
        frm.ProgressBar.Maximum = MsgCount
        frm.ProgressBar.Minimum = 0
        frm.ProgressBar.Step = 1
        frm.cmdCancel.Enabled = False
        frm.Show()
        frm.Refresh()

        ' Counting down from MsgCount to 1 means deleting item k never shifts the index of an item
        ' still to be deleted; with 3 items it deletes 3, then 2, then 1.
        Dim k As Int16 = MsgCount

        Do While k >= 1
            frm.Label1.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionA") & " " & frm.ProgressBar.Value & " " & _
                FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionB") & " " & MsgCount & " " & _
                FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionC")
            frm.Label3.Text = ""
            frm.Refresh()

            Dim RDOMsg As Object = oldFolder.Items.Item(k)
            OldFolderMsgId = RDOMsg.EntryID
            RDOMsg.Delete()
            frm.ProgressBar.PerformStep()
            frm.Refresh()
            k -= 1
        Loop
        frm.Close()

        Exit Sub
' Any error logs the description and closes the progress form; originals not yet deleted stay in
' the old folder.
err_:
        FTErrorLogger.Log(Err, Err.Description, "clsMoveFolder_MoveItems()", " Line = " & Erl)
        frm.Close()
    End Sub
    ''' <summary>
    ''' Relinks without copying: rewrites the database first, then unregisters the old folder,
    ''' processes messages and waits one second, then registers the new folder with the new
    ''' universal ID, ignoring its events.
    ''' </summary>
    Public Sub LeaveItems(ByRef oldFolder As Redemption.RDOFolder, ByRef newFolder As Redemption.RDOFolder)
        On Error GoTo err_
        Dim neueUIID = ChangeDBInfo(oldFolder, newFolder)
        FTApplication.ShareLiteSession.Folders.Remove(oldFolder.EntryID)
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        Dim fdr As shareLite3.Folder = FTApplication.ShareLiteSession.Folders.Add(newFolder.EntryID, newFolder.StoreID, neueUIID)
        fdr.IgnoreEvents = True
        Exit Sub
err_:
        FTErrorLogger.Log(Err, Err.Description, "clsMoveFolder_LeaveItems()", " Line = " & Erl)
    End Sub
    ''' <summary>
    ''' In one transaction, removes any GeneralINFO row already keyed by the new folder, then
    ''' repoints the old folder's GeneralINFO row (matched on folder and store) and its Recipients
    ''' rows (matched on folder only) at the new folder. Any failure rolls back all three. The
    ''' universal ID is read for the new folder ID whether the transaction committed or rolled back.
    ''' </summary>
    Private Function ChangeDBInfo(ByRef oldFolder As Redemption.RDOFolder, ByRef newFolder As Redemption.RDOFolder) As String
        Using tr As SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction
            Using command As SQLiteCommand = New SQLiteCommand(FTApplication.Database.Connection)
                Try
                    command.Parameters.Add("@folderID", DbType.String).Value = newFolder.EntryID
                    command.Parameters.Add("@storeID", DbType.String).Value = newFolder.StoreID
                    command.Parameters.Add("@oldFolderID", DbType.String).Value = oldFolder.EntryID
                    command.Parameters.Add("@oldStoreID", DbType.String).Value = oldFolder.StoreID

                    ' Deleting first keeps the following UPDATE from leaving two GeneralINFO rows
                    ' for the new folder ID.
                    command.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    command.ExecuteNonQuery()

                    command.CommandText = "UPDATE GeneralINFO SET folderID = @folderID, storeID = @storeID WHERE folderID = @oldFolderID AND storeID = @oldStoreID"
                    command.ExecuteNonQuery()

                    command.CommandText = "UPDATE Recipients SET folderID = @folderID WHERE folderID = @oldFolderID"
                    command.ExecuteNonQuery()

                    tr.Commit()
                Catch
                    tr.Rollback()
                End Try

            End Using
        End Using

        Return FTApplication.Database.GetUniversalIDFromDB(newFolder.EntryID)
    End Function
    ''' <summary>
    ''' For each copied item with a sync record, moves the universal ID and lock back to the
    ''' original entry ID; every copy is then deleted, whether or not it had a record.
    ''' </summary>
    Private Sub UndoCopy(ByVal CopyedItemsList As List(Of ItemInfo), ByVal oldFolder As Redemption.RDOFolder, ByVal newFolder As Redemption.RDOFolder)
        Try
            Dim frm As New frmProgressBar
            frm.Show()
            frm.Label2.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label2.Caption3") & " " & oldFolder.FolderPath
            frm.Label3.Text = ""
            frm.ProgressBar.Maximum = CopyedItemsList.Count
            frm.ProgressBar.Minimum = 0
            frm.ProgressBar.Step = 1
            frm.cmdCancel.Enabled = False
            frm.Refresh()
            Dim locked As Boolean
            For Each item As ItemInfo In CopyedItemsList
                frm.Label1.Text = FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionA") & " " & frm.ProgressBar.Value & " " & _
                                          FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionB") & " " & CopyedItemsList.Count.ToString() & " " & _
                                          FTApplication.GetLocalizedText("clsMoveFolder", "frmProgressBar.Label1.CaptionC")
                frm.Refresh()

                ' Items copied without a sync record keep the structure default, Nothing, and skip
                ' the record restore.
                If item.UniversalID IsNot Nothing Then
                    locked = FTApplication.ShareLiteSession.IsItemLocked(item.NewItemID, newFolder.StoreID)

                    FTApplication.ShareLiteSession.DeleteItem(item.UniversalID)

                    FTApplication.ShareLiteSession.ImportItem(item.UniversalID, item.OldItemID, oldFolder.StoreID)

                    If locked Then
                        FTApplication.ShareLiteSession.LockItem(item.OldItemID, oldFolder.StoreID, False)
                    End If
                End If

                ' The copy is found in the stored target store, not the old folder's store.
                Dim copiedMsg As Redemption.RDOMail = FTApplication.RDOSession.GetMessageFromID(item.NewItemID, item.StoreID)
                copiedMsg.Delete()
                frm.ProgressBar.PerformStep()
            Next
            frm.Close()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
End Class
