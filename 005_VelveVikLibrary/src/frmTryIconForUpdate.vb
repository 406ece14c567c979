''' <summary>
''' Keeps a tray notification that lists Outlook folders which received updates. The list lives in
''' two places: the NewUpdates table in the SQLite database and a dictionary of folder entries keyed
''' on folder ID. NewUpdate records a folder in both and then calls Init, which rebuilds the
''' dictionary from the table in UpdateTime order, drops rows whose folder Redemption can no longer
''' resolve, and shows the icon when the TrayIcon registry flag allows and entries remain. Clicking
''' the icon rebuilds a context menu from the dictionary; choosing a folder or double-clicking the
''' icon opens it in Outlook through ShowFolder, which then removes it from the list and the table.
''' Init, NewUpdate and the icon and menu handlers re-invoke themselves on the form's thread when
''' InvokeRequired.
''' </summary>
Public Class frmTryIconForUpdate

    ''' <summary>Fill the contextmenu for the notifyicon</summary>
    Private Sub FillMenu()
        Dim folder As FTTryIconForUpdate
        Try
            ' Items are cleared before the early exit, so once ClearList has set the list to
            ' Nothing the menu ends up empty.
            Me.FoldersMeniuStrip.Items.Clear()
            If _updatesFolderList Is Nothing Then Exit Sub
            ' Walks the dictionary values in reverse enumeration order; each Tag carries the
            ' folder ID that FoldersMeniuStrip_ItemClicked uses as the dictionary key.
            For Each folder In New ReverseIterator(_updatesFolderList.Values)
                'schauen als Name entsprechen soll und welches als Tag 
                Me.FoldersMeniuStrip.Items.Add(folder.GetRow).Tag = folder.FolderID
            Next
            'nur ein Trennstrich
            Me.FoldersMeniuStrip.Items.Add("-")
            'nächsten 2 einträge anfügen
            Me.FoldersMeniuStrip.Items.Add(FTApplication.GetLocalizedText(Me.Name, "never")).Tag = "never"
            ' The never and close tags must match the strings FoldersMeniuStrip_ItemClicked
            ' compares against; the separator added above has no Tag, so clicking it is ignored
            ' there.
            Me.FoldersMeniuStrip.Items.Add(FTApplication.GetLocalizedText(Me.Name, "close")).Tag = "close"
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>Shows the folder in outlook</summary>
    Private Sub ShowFolder(ByVal folder As FTTryIconForUpdate)
        Try
            Dim updatedFolder As Redemption.RDOFolder = Nothing
            If _updatesFolderList Is Nothing Then Exit Sub
            ' Nothing is shown when the list is missing or empty, even though a folder was passed
            ' in.
            If _updatesFolderList.Count = 0 Then Exit Sub

            Try
                ' A lookup that throws is swallowed and leaves updatedFolder as Nothing, which is
                ' then treated as a folder that no longer exists.
                updatedFolder = FTApplication.RDOSession.GetFolderFromID(folder.FolderID, folder.StoreID)
            Catch
            End Try
            ' A folder that cannot be resolved is dropped from both the dictionary and the table
            ' instead of being shown.
            If updatedFolder Is Nothing Then
                _updatesFolderList.Remove(folder.FolderID)
                DeleteFolder(folder.FolderID, folder.StoreID)
                Exit Sub
            End If

            FTApplication.CurrentApplication.ShowFolderInOL(updatedFolder.EntryID, updatedFolder.StoreID)
            ' The row is deleted while the entry is still in the dictionary, so this call does not
            ' hide the icon; IsSelectedFolder then removes the entry and deletes again, and that
            ' second DeleteFolder hides the icon once the list is empty.
            DeleteFolder(updatedFolder.EntryID, updatedFolder.StoreID)
            IsSelectedFolder(updatedFolder.EntryID, updatedFolder.StoreID)

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    Private Delegate Sub InitDelegate()

    Public Sub Init()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New InitDelegate(AddressOf Init))
            Else
                Dim Regis As FTRegistry = Nothing
                Dim folder As FTTryIconForUpdate = Nothing
                Dim FolderOL As Redemption.RDOFolder = Nothing
                Regis = New FTRegistry
                Regis.Init(FTRegistry.RegistryLocation.CurrentUser)
                ' TrayIcon defaults to True when absent; the never menu entry writes it as False.
                FTApplication.UpdatesNotificationIcon = CBool(Regis.GetValue(FTApplication.RegistryPath, "TrayIcon", True))
                ' A fresh dictionary replaces the old one, so entries that exist only in memory
                ' are discarded.
                _updatesFolderList = New ExtendedDictonary(Of String, FTTryIconForUpdate)

                Using Cmd As New System.Data.SQLite.SQLiteCommand(FTApplication.Database.Connection)
                    ' Ordering by UpdateTime runs the Adds below from oldest to newest, so
                    ' LastValue ends on the most recently updated folder, which a double-click
                    ' opens; the text sorts correctly because NewUpdate writes it as yyyy-MM-dd
                    ' HH:mm:ss.
                    Cmd.CommandText = "SELECT * FROM NewUpdates ORDER BY UpdateTime"


                    Using dataAdaper As New System.Data.SQLite.SQLiteDataAdapter(Cmd)
                        Using Table As New Data.DataTable("NewUpdates")
                            ' The command builder supplies the DELETE that Update issues for rows
                            ' marked deleted below.
                            Using Builder As New System.Data.SQLite.SQLiteCommandBuilder(dataAdaper)

                                dataAdaper.Fill(Table)

                                If Table.Rows.Count > 0 Then
                                    Dim NewFolder As System.Data.DataRow
                                    For Each NewFolder In Table.Rows
                                        folder = New FTTryIconForUpdate()
                                        Try
                                            ' Columns are read by position: 0 as folder ID, 1 as
                                            ' update time, 2 as store ID. A lookup that throws is
                                            ' swallowed and FolderOL stays Nothing, sending the
                                            ' row to the delete branch.
                                            FolderOL = FTApplication.RDOSession.GetFolderFromID(NewFolder(0).ToString, NewFolder(2).ToString)
                                        Catch
                                        End Try
                                        If Not (FolderOL Is Nothing) Then
                                            folder.FolderID = NewFolder(0).ToString
                                            folder.StoreID = NewFolder(2).ToString
                                            folder.dReceivedDate = Date.Parse(NewFolder(1).ToString)
                                            folder.txtName = FTApplication.RDOSession.GetFolderFromID(NewFolder(0).ToString).Name

                                            Try
                                                ' A folder ID already loaded makes Add throw; the
                                                ' error is swallowed, so the oldest such row wins
                                                ' and LastValue is not moved.
                                                _updatesFolderList.Add(folder.FolderID, folder)
                                            Catch
                                            End Try

                                            folder = Nothing
                                            FolderOL = Nothing
                                        Else
                                            ' Unresolvable rows are only marked deleted here; the
                                            ' Update call after the loop removes them from the
                                            ' table.
                                            NewFolder.Delete()
                                        End If
                                    Next
                                End If

                                dataAdaper.Update(Table)
                            End Using
                        End Using
                    End Using

                    ' The form is shown on every call, but the icon is made visible only when the
                    ' flag is on and at least one folder was loaded; otherwise its visibility is
                    ' left as it was.
                    Me.Show()
                    'anzeigen
                    If FTApplication.UpdatesNotificationIcon And Not (_updatesFolderList.Count = 0) Then
                        Me.notifyIcon.Text = FTApplication.GetLocalizedText(Me.Name, "Label")
                        Me.notifyIcon.Visible = True
                    End If
                End Using
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Delegate Sub NewUpdateDelegate(ByVal FolderID As String, ByVal StoreID As String, ByVal txtFolderName As String)

    ''' <summary>Adding more new Updates to the list</summary>
    Public Sub NewUpdate(ByVal FolderID As String, ByVal StoreID As String, ByVal txtFoldername As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New NewUpdateDelegate(AddressOf NewUpdate), FolderID, StoreID, txtFoldername)
            Else
                Dim folder As New FTTryIconForUpdate()
                ' Recreates the list if ClearList or FormClosing set it to Nothing.
                If _updatesFolderList Is Nothing Then
                    _updatesFolderList = New ExtendedDictonary(Of String, FTTryIconForUpdate)
                End If
                ' An empty folder ID or name stores nothing, though the list has already been
                ' created above.
                If FolderID = "" Or txtFoldername = "" Then Exit Sub

                With folder
                    .FolderID = FolderID
                    .txtName = txtFoldername
                    .dReceivedDate = Now
                End With

                Using writeCmd As New System.Data.SQLite.SQLiteCommand(FTApplication.Database.Connection)
                    ' The dictionary key is the folder ID alone, while table rows also carry the
                    ' store ID.
                    If Not _updatesFolderList.ContainsKey(FolderID) Then
                        _updatesFolderList.Add(FolderID, folder)
                        'update the database
                        writeCmd.CommandText = "INSERT INTO NewUpdates (FolderID, UpdateTime, StoreID) VALUES (@folderID, @timeNow, @StoreID)"
                        writeCmd.Parameters.Add("@folderID", Data.DbType.String).Value = FolderID
                        ' This sortable text is what Init's ORDER BY and Date.Parse rely on.
                        writeCmd.Parameters.Add("@timeNow", Data.DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                        writeCmd.Parameters.Add("@StoreID", Data.DbType.String).Value = StoreID
                        ' Init then reloads everything from the table, replacing the entry just
                        ' added with one that has the store ID and the Outlook name, and moving
                        ' LastValue to the newest row.
                        writeCmd.ExecuteNonQuery()

                        'alles neu Initem
                        Me.Init()
                    Else
                        ' A folder already listed only gets its time refreshed; the WHERE also
                        ' matches the store ID, so the same folder ID under another store updates
                        ' no row.
                        writeCmd.CommandText = "UPDATE NewUpdates set UpdateTime = @timeNow WHERE FolderID = @folderID AND StoreID = @StoreID"
                        writeCmd.Parameters.Add("@folderID", Data.DbType.String).Value = FolderID
                        writeCmd.Parameters.Add("@timeNow", Data.DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                        writeCmd.Parameters.Add("@StoreID", Data.DbType.String).Value = StoreID
                        writeCmd.ExecuteNonQuery()

                        'Date.Now verlängern
                        folder = _updatesFolderList.Item(FolderID)
                        ' Only the in-memory date changes; LastValue stays put, so this folder
                        ' becomes the double-click target only after the next Init reorders by
                        ' UpdateTime.
                        folder.dReceivedDate = Now
                    End If
                End Using
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>Deleting a folder from the Database</summary>
    Public Sub DeleteFolder(ByVal folderID As String, ByVal StoreID As String)
        ' Removes only the table row and leaves the dictionary alone, so callers remove the entry
        ' first when the empty-list check below should hide the icon.
        Using Command As New System.Data.SQLite.SQLiteCommand(FTApplication.Database.Connection)
            Command.CommandText = "Delete FROM NewUpdates WHERE folderID = @folderID AND StoreID = @StoreID"
            Command.Parameters.Add("@folderID", Data.DbType.String).Value = folderID
            Command.Parameters.Add("@StoreID", Data.DbType.String).Value = StoreID
            Command.ExecuteNonQuery()
        End Using

        If _updatesFolderList.Count = 0 Then
            Me.notifyIcon.Visible = False
        End If
    End Sub

    ''' <summary>Check if the last selected folder is the item in the updatelist when true delete the element from the list</summary>
    Public Sub IsSelectedFolder(ByVal folderID As String, ByVal StoreID As String)
        Try
            Dim folder As FTTryIconForUpdate = Nothing
            Try
                ' Item throws for a missing key; the catch leaves folder as Nothing, so an unknown
                ' folder ID changes nothing.
                folder = _updatesFolderList.Item(folderID)
            Catch
            End Try
            If folder Is Nothing Then Exit Sub
            folder = Nothing

            _updatesFolderList.Remove(folderID)
            DeleteFolder(folderID, StoreID)

            'done
            folder = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empties the table and, in Finally, drops the dictionary even when the delete fails;
    ''' NewUpdate recreates it on the next update.
    ''' </summary>
    Private Sub ClearList()
        Try
            Using Cmd As New System.Data.SQLite.SQLiteCommand(FTApplication.Database.Connection)
                Cmd.CommandText = "DELETE FROM NewUpdates"
                Cmd.ExecuteNonQuery()
            End Using
        Catch
        Finally
            _updatesFolderList = Nothing
        End Try
    End Sub

    Private _updatesFolderList As ExtendedDictonary(Of String, FTTryIconForUpdate)

    Private Sub notifyIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New System.Windows.Forms.MouseEventHandler(AddressOf notifyIcon_DoubleClick), sender, e)
            Else
                ' LastValue is the folder most recently passed to Add, the newest by UpdateTime
                ' after Init, and Nothing on a new empty list.
                Dim folder As FTTryIconForUpdate = _updatesFolderList.LastValue
                If folder Is Nothing Then Exit Sub

                ShowFolder(folder)
                ' ShowFolder removes the entry but LastValue still points to it, so Init rebuilds
                ' the list to move LastValue to the next newest folder.
                Me.Init()
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub notifyIcon_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles notifyIcon.MouseClick
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New System.Windows.Forms.MouseEventHandler(AddressOf Me.notifyIcon_MouseClick), sender, e)
            Else
                ' The menu is rebuilt on each click so it matches the list at that moment.
                Me.FillMenu()
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>Shows the folder from the toolbar in outlook</summary>
    Private Sub FoldersMeniuStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles FoldersMeniuStrip.ItemClicked
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf Me.FoldersMeniuStrip_ItemClicked), sender, e)
                Exit Sub
            End If
            If e.ClickedItem.Tag Is Nothing Then Exit Sub
            If e.ClickedItem.Tag.ToString.CompareTo("never") = 0 Then
                Dim answer As Integer = MsgBox(FTApplication.GetLocalizedText(Me.Name, "noShow"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text)
                ' Any answer but Yes leaves everything unchanged.
                If answer <> MsgBoxResult.Yes Then
                    Exit Sub 'nein
                End If

                ' The flag is written as text that Init turns back into a Boolean with CBool,
                ' keeping the icon hidden on later loads.
                FTApplication.Registry.SetValue(FTApplication.RegistryPath, "TrayIcon", False, Microsoft.Win32.RegistryValueKind.String)
                ClearList()
                Me.notifyIcon.Visible = False
                'ja verberge eintrag und in zukunft nicht anzeigen
            ElseIf e.ClickedItem.Tag.ToString.CompareTo("close") = 0 Then
                ' Empties the list and table but leaves the TrayIcon flag on, so later updates
                ' bring the icon back.
                ClearList()
                Me.notifyIcon.Visible = False
            Else
                Dim folderID As String = e.ClickedItem.Tag.ToString
                If folderID Is Nothing Then Exit Sub
                If folderID.Length = 0 Then Exit Sub
                ' Item throws for an ID no longer in the list; the outer Catch logs it.
                Dim folder As FTTryIconForUpdate = _updatesFolderList.Item(folderID)
                If folder Is Nothing Then Exit Sub
                ShowFolder(folder)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub frmTryIconForUpdate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The tray icon is hidden along with the form, and the list is released.
            Me.notifyIcon.Visible = False
            _updatesFolderList = Nothing
        Catch
        End Try
    End Sub

End Class

''' <summary>
''' Snapshot of any collection in reverse enumeration order: for A, B, C it yields C, B, A. Changes
''' to the source after construction do not affect it.
''' </summary>
Class ReverseIterator
    Implements System.Collections.IEnumerable

    Private items As New System.Collections.ArrayList

    Public Sub New(ByVal collection As System.Collections.IEnumerable)
        ' Hinzufügen jedes Items auf den Anfang der ArrayList
        ' in der Enumerationsreihenfolge, so dass die item in der
        ' umgekehrten Reihenfolge abgelegt werden
        Dim item As Object
        For Each item In collection
            items.Insert(0, item)
        Next item
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Delegierung des Aufrufs der GetEnumerator-Methode auf die
        ' internal ArrayList
        Return items.GetEnumerator()
    End Function
End Class

''' <summary>
''' Dictionary that remembers the value given to its most recent Add through this class. Remove does
''' not clear it, and adds through the indexer or a base-typed reference bypass it; after Add(a,1),
''' Add(b,2), Remove(b), LastValue is still 2.
''' </summary>
Class ExtendedDictonary(Of TKey, TValue)
    Inherits System.Collections.Generic.Dictionary(Of TKey, TValue)

    Private _lastValue As TValue

    Public Property LastValue() As TValue
        Get
            Return _lastValue
        End Get
        Set(ByVal value As TValue)
            _lastValue = value
        End Set
    End Property

    Overloads Sub Add(ByVal key As TKey, ByVal value As TValue)
        MyBase.Add(key, value)
        ' Set only after the base Add succeeds, so a duplicate key that throws leaves LastValue
        ' unchanged.
        _lastValue = value
    End Sub
End Class
