' This code drives a folder management panel: a tree of folders, and for the selected folder its
' sharing recipients, options and subscription sender. Init marshals to the UI thread, rebuilds
' the tree and calls LoadFolderInfo. LoadFolderInfo picks a layout from whether the folder is
' shareable and from the rights stored for it. LoadControls builds the full editing layout, and
' the other layouts start from it or from HideControls and then hide parts or add the sender
' details. The shared flags m_bNeedToSave, WasChanges and ItemChecked, the ListIDstr snapshot,
' iListItemsCountOnStart, OldNode and RemovedMP record what changed since loading; cmdSave_Click
' and ApplyChanges read them to decide what to persist or send.
Imports shareLite3
Imports Redemption
Imports System.Data.SQLite

Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

#Region "Members"

    ''' <summary>
    ''' Builds the full editing layout for a folder the user shares. It reads the default item type,
    ''' fills lvRecipients, shows the option check boxes and decides which of the five context-menu
    ''' items are enabled. LoadFullNoDeletes and LoadFolderInfo also call it as a base layout and
    ''' then hide parts of it. Any exception is logged and leaves the controls as far as they had
    ''' been set.
    ''' </summary>
    Private Sub LoadControls(ByVal folderID As String, ByVal StoreID As String)

        Try

            Dim bIfFolderIsNotSubfolder As Boolean

            Dim DestFolder As shareLite3.Folder = Nothing

            'Get default item type

            Try
                ' A failure here is swallowed, so m_iDefaultItemType keeps the value from the
                ' previous folder that loaded, and the mail and calendar controls below follow
                ' that value.
                m_iDefaultItemType = FTApplication.RDOSession.GetFolderFromID(folderID, StoreID).DefaultItemType
            Catch
            End Try

            'Checking if folder is shared as subfolder

            bIfFolderIsNotSubfolder = Not FTHelper.GetIfSharedAsSubfolder(folderID)

            'Turn on some controls

            lblSender.Visible = False
            cmdUnsubscribe.Visible = False
            Label1.Visible = True
            Label2.Visible = True
            ' Fills lvRecipients with this folder's recipients; RemovedMP and cmdRemove are handed
            ' over with the list.
            LoadRecipients(folderID, StoreID, lvRecipients, RemovedMP, cmdRemove, False)
            lvRecipients.Visible = True

            ' The count at load time is kept. ApplyChanges sends the recipient list only when this
            ' count was non-zero, so a folder that started with no recipients never reaches
            ' SendRecipients there.
            iListItemsCountOnStart = CShort(lvRecipients.Items.Count)

            If iListItemsCountOnStart > 0 Then
                ' Calls the selection handler directly, with no sender and item index 0, so the
                ' controls that depend on a selection reflect the first recipient without a user
                ' click.
                lvRecipients_ItemSelectionChanged(Nothing, New System.Windows.Forms.ListViewItemSelectionChangedEventArgs(lvRecipients.Items(0), 0, True))
            End If

            cmdAdd.Visible = True
            cmdAdd.Enabled = True
            cmdRemove.Visible = True

            If m_iDefaultItemType = RdoItemType.olMailItem Then
                chkNewMsgByDflt.Visible = True
                ' The new-message option can be changed only when this folder's EntryID matches
                ' the default Sent Mail folder; for any other mail folder the box is shown but
                ' disabled.
                If FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderSentMail).EntryID = folderID Then chkNewMsgByDflt.Enabled = True Else chkNewMsgByDflt.Enabled = False
            End If

            If m_iDefaultItemType = RdoItemType.olAppointmentItem Then
                CalendarCheckBoxes.Visible = True
            End If

            chkComments.Visible = True
            chkPrivateOrPersonal.Visible = True
            chkAttachments.Visible = True
            chkMarkItemAsPrivate.Visible = True
            chkSubfolders.Visible = True

            ' LoadCheckBoxes is told whether the folder is shared on its own rather than as part
            ' of a parent folder.
            LoadCheckBoxes(bIfFolderIsNotSubfolder)

            cmdSave.Visible = True
            cmdMove.Visible = True
            ' All five menu items are made visible here; the block below decides which are
            ' enabled, and item 0 may be hidden again.
            MPContextMenuStrip.Items(0).Visible = True
            MPContextMenuStrip.Items(1).Visible = True
            MPContextMenuStrip.Items(3).Visible = True
            MPContextMenuStrip.Items(4).Visible = True
            MPContextMenuStrip.Items(2).Visible = True

            'Checks if folder is a subfolder
            Try
                ' Find is called with its first argument omitted. A lookup that throws leaves
                ' DestFolder as Nothing, which sends the code to the branch that disables every
                ' menu item.
                DestFolder = FTApplication.ShareLiteSession.Folders.Find(, folderID, StoreID)
            Catch
            End Try
            If Not DestFolder Is Nothing Then
                MPContextMenuStrip.Items(0).Enabled = True
                MPContextMenuStrip.Items(1).Enabled = True
                If FTApplication.Database.GetFlag(folderID, eFlags.FLT_LocalFolderSharingOff) Then MPContextMenuStrip.Items(1).Enabled = True 'When folder is disabled you can change rights of all recipients
                ' When flag 1 is set for the folder, item 0 is disabled, overriding the line
                ' above.
                If FTApplication.Database.GetFlag(folderID, 1) Then MPContextMenuStrip.Items(0).Enabled = False
                ' When OutlookVersion is 9, item 0 is hidden in both branches.
                If FTApplication.OutlookVersion = 9 Then MPContextMenuStrip.Items(0).Visible = False

                MPContextMenuStrip.Items(2).Enabled = True
                MPContextMenuStrip.Items(3).Enabled = True
                MPContextMenuStrip.Items(4).Enabled = True
            Else
                If FTApplication.OutlookVersion = 9 Then MPContextMenuStrip.Items(0).Visible = False
                MPContextMenuStrip.Items(0).Enabled = False
                MPContextMenuStrip.Items(1).Enabled = False
                MPContextMenuStrip.Items(2).Enabled = False
                MPContextMenuStrip.Items(3).Enabled = False
                MPContextMenuStrip.Items(4).Enabled = False
            End If

            Line5.Visible = True
            Line6.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            Image3.Visible = True
            Image4.Visible = True

            lblShareGroup.Visible = True
            lblUpdateManually.Visible = True
            cboUpdateManually.Visible = True

            lvRecipients.Enabled = True
            Line10.Visible = True
            Image7.Visible = True
            cmdChangeRights.Visible = True
            cmdUpdatesOptions.Visible = True
            ' Update options can be opened only for folders that are not shared as a subfolder.
            cmdUpdatesOptions.Enabled = bIfFolderIsNotSubfolder
            cmdResend.Visible = True
            lblInformation1.Visible = False

            ' This runs last so that its disabling overrides the enablement set earlier in this
            ' method.
            If FTApplication.Database.GetFlag(folderID, eFlags.FLT_LocalFolderSharingOff) Then LoadTempDisabled()

            DestFolder = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Layout used when local sharing is switched off for the folder. Recipient and option editing
    ''' is disabled, while cmdMove and all five context-menu items stay enabled, so the menu remains
    ''' the way to act on the folder. Label20 is made visible here and hidden again by HideControls.
    ''' </summary>
    Private Sub LoadTempDisabled()

        Try
            'Turn OFF some controls
            cmdUnsubscribe.Enabled = False
            lvRecipients.Enabled = False
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            chkNewMsgByDflt.Enabled = False
            CalendarCheckBoxes.Enabled = False
            chkComments.Enabled = False
            chkPrivateOrPersonal.Enabled = False
            chkAttachments.Enabled = False
            chkMarkItemAsPrivate.Enabled = False
            chkSubfolders.Enabled = False
            cmdMove.Enabled = True
            MPContextMenuStrip.Items(0).Enabled = True
            MPContextMenuStrip.Items(1).Enabled = True
            MPContextMenuStrip.Items(3).Enabled = True
            MPContextMenuStrip.Items(4).Enabled = True
            MPContextMenuStrip.Items(2).Enabled = True
            cboUpdateManually.Enabled = False
            cmdChangeRights.Enabled = False
            cmdUpdatesOptions.Enabled = False
            cmdResend.Enabled = False
            Label20.Visible = True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides nearly every panel control. Init uses it before anything loads, and LoadFolderInfo
    ''' uses it for view-only and non-shareable folders. lblHeading and the context-menu items are
    ''' left untouched.
    ''' </summary>
    Private Sub HideControls()

        Try
            'Turn off some controls
            lblSender.Visible = False
            lblSender2.Visible = False
            cmdUnsubscribe.Visible = False
            Label1.Visible = False
            Label2.Visible = False
            lvRecipients.Visible = False
            cmdAdd.Visible = False
            cmdRemove.Visible = False
            ' cmdRemove, cmdChangeRights and cmdResend are disabled as well as hidden. Later
            ' layouts only set them visible, so they come back disabled until something enables
            ' them.
            cmdRemove.Enabled = False
            cmdSave.Visible = False
            chkPrivateOrPersonal.Visible = False
            chkAttachments.Visible = False
            chkComments.Visible = False
            chkMarkItemAsPrivate.Visible = False
            cboUpdateManually.Visible = False
            chkNewMsgByDflt.Visible = False
            Line5.Visible = False
            Line6.Visible = False
            Label3.Visible = False
            Label4.Visible = False
            Image3.Visible = False
            Image4.Visible = False
            lblShareGroup.Visible = False
            lblUpdateManually.Visible = False
            cmdMove.Visible = False
            Line10.Visible = False
            Image7.Visible = False

            cmdChangeRights.Visible = False
            cmdChangeRights.Enabled = False
            cmdUpdatesOptions.Visible = False
            CalendarCheckBoxes.Visible = False
            chkNewMsgByDflt.Visible = False
            chkSubfolders.Visible = False
            cmdResend.Visible = False
            cmdResend.Enabled = False
            Label20.Visible = False
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>
    ''' Fills the sender labels for a subscribed folder from the Recipients table. It takes the row
    ''' marked FirstShared and falls back to the row marked bool, then shows the subscription
    ''' controls. SenderEmail, set here, is the address cmdUnsubscribe_Click passes on.
    ''' </summary>
    Private Sub LoadSubscription(ByVal folderID As String)

        Try
            'Load sender (from and to)
            Dim name As String = ""

            ' Cleared first, so a folder without a sender row does not keep the previous folder's
            ' sender.
            SenderEmail = ""
            Using command As New SQLiteCommand(FTApplication.Database.Connection)
                command.CommandText = "SELECT fullname, email FROM Recipients WHERE FirstShared = 1 AND folderID = @folderID"
                ' The folder ID is bound as a parameter; the fallback query below reuses the same
                ' command and parameter.
                command.Parameters.Add("@folderID", DbType.String).Value = folderID
                Using reader = command.ExecuteReader
                    If reader.HasRows Then 'W bazie
                        ' Only the first matching row is read, even if several match.
                        reader.Read()
                        SenderEmail = reader.Item(1).ToString
                        name = reader.Item(0).ToString
                    End If
                End Using
                If SenderEmail.Length = 0 Then 'Folder niedoszerowany
                    command.CommandText = "SELECT fullname, email FROM Recipients WHERE bool = 1 AND folderID = @folderID"
                    Using reader = command.ExecuteReader
                        If reader.HasRows Then
                            reader.Read()
                            SenderEmail = reader.Item(1).ToString
                            name = reader.Item(0).ToString
                        End If
                    End Using
                End If

                ' When neither query finds a row, "unknown" becomes the address shown and the one
                ' later passed to Unsubscribe.
                If SenderEmail = "" Then SenderEmail = "unknown"

                lblSender.Text = FTApplication.GetLocalizedText(Me.Name, "lblSender.Caption")
                ' name may be empty here, which leaves just " (address)".
                name &= " (" & SenderEmail & ")"

                ' Long text is cut to 49 characters plus "...". For example, a 60-character string
                ' becomes 52 characters, while one of exactly 53 is shown unchanged.
                If Len(name) > 53 Then
                    lblSender2.Text = name.Substring(0, 49) & "..."

                Else
                    lblSender2.Text = name
                End If
            End Using

            'Turn on some controls
            lblSender.Visible = True
            cmdUnsubscribe.Visible = True
            lblSender.Visible = True
            lblSender2.Visible = True
            lblHeading.Visible = True
            Label1.Visible = True
            Line5.Visible = True
            Image4.Visible = True
            lblShareGroup.Visible = True
            Line10.Visible = True
            Image7.Visible = True
            cmdUpdatesOptions.Visible = True
            cmdMove.Visible = True
            cmdSave.Visible = True
            ' Items 0 to 2 are hidden; items 3 and 4 keep whatever state LoadControls gave them.
            MPContextMenuStrip.Items(0).Visible = False
            MPContextMenuStrip.Items(1).Visible = False
            MPContextMenuStrip.Items(2).Visible = False
            lblInformation1.Visible = False
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Layout for folders with full rights but no deleting. It builds the full layout, hides
    ''' recipient editing, then adds the subscription sender details.
    ''' </summary>
    Private Sub LoadFullNoDeletes(ByVal folderID As String, ByVal StoreID As String)

        Try
            LoadControls(folderID, StoreID)
            'Turn off some controls
            lvRecipients.Visible = False
            Label3.Visible = False
            cmdChangeRights.Visible = False
            cmdResend.Visible = False
            cmdAdd.Visible = False
            cmdRemove.Visible = False
            chkSubfolders.Visible = False

            LoadSubscription(folderID)

            ' This must follow LoadSubscription, which sets lblSender to the first caption; here
            ' it is replaced with the second caption.
            lblSender.Text = FTApplication.GetLocalizedText(Me.Name, "lblSender.Caption2")
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one string from every row's checked state and sub-items 1 to 3, with no separators.
    ''' For example, a checked row with "Ann", "a@x" and "2" contributes "TrueAnna@x2".
    ''' LoadFolderInfo stores the result as ListIDstr, and ApplyChanges compares it with a fresh
    ''' call to find out whether the list changed. On an exception the string built so far is
    ''' returned.
    ''' </summary>
    Private Function GetListIDStr() As String

        Dim str As String = ""

        Try
            For Each item As ListViewItem In lvRecipients.Items
                str &= item.Checked & item.SubItems(1).Text & item.SubItems(2).Text & item.SubItems(3).Text
            Next
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

        Return str
    End Function

    ''' <summary>
    ''' Chooses and loads the layout for one folder, then takes the ListIDstr snapshot and clears
    ''' m_bNeedToSave. Programmatic check box changes during loading raise CheckStateChanged
    ''' handlers that set that flag, so it is cleared only after loading finishes.
    ''' </summary>
    Private Sub LoadFolderInfo(ByRef folderID As String, ByRef StoreID As String)

        Try
            'Here is a start loading

            LoadIcon(folderID, StoreID)

            'If not shared folder
            If FTHelper.FolderShareable(folderID, StoreID) Then
                ' Uses FolderTree.SelectedNode, so a node must already be selected; Init fills the
                ' tree before calling this.
                lblHeading.Text = FolderTree.SelectedNode.Text & " " & FTApplication.GetLocalizedText(Me.Name, "lblHeading1")

                ' Rights are tested in order: view-only, then full-no-delete, and anything else
                ' gets the owner's editing layout.
                If FTApplication.Database.IsFolderRights(folderID, CRecipient.eRights.OnlyView) Then
                    LoadControls(folderID, StoreID)
                    ' View-only folders run LoadControls for its side effects, then hide
                    ' everything and show only the subscription details.
                    HideControls()
                    LoadSubscription(folderID)
                ElseIf FTApplication.Database.IsFolderRights(folderID, CRecipient.eRights.FullNoDelete) Then
                    LoadFullNoDeletes(folderID, StoreID)

                Else
                    'Mine
                    LoadControls(folderID, StoreID)
                End If
            Else
                lblHeading.Text = FolderTree.SelectedNode.Text & " " & FTApplication.GetLocalizedText(Me.Name, "lblHeading2")
                lblInformation1.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation1.Caption1") & vbCrLf & _
                                     FTApplication.GetLocalizedText(Me.Name, "lblInformation1.Caption2") & vbCrLf & vbCrLf & _
                                     FTApplication.GetLocalizedText(Me.Name, "lblInformation1.Caption3") & vbCrLf & vbCrLf & _
                                     FTApplication.GetLocalizedText(Me.Name, "lblInformation1.Caption4") & vbCrLf & _
                                     " " & FTApplication.GetLocalizedText(Me.Name, "lblInformation1.Caption5")

                ' The explanatory text is made visible only when the application title equals this
                ' one literal; otherwise it stays hidden.
                If FTApplication.Title = "ShareO" Then lblInformation1.Visible = True
                HideControls()
            End If

            ListIDstr = GetListIDStr()
            m_bNeedToSave = False
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            ' On failure, the first root node of the tree is loaded instead, unless it was the one
            ' that failed.
            If folderID <> FolderTree.Nodes(0).Name Then LoadFolderInfo(FolderTree.Nodes(0).Name, FolderTree.Nodes(0).Tag)
        End Try
    End Sub
#End Region

#Region "Main functions to share and set rights "

    ''' <summary>
    ''' Entry point that shows the panel for a folder. A call from another thread is re-invoked on
    ''' the form's thread with the same arguments and returns. A wait form is shown while the tree
    ''' and panel load. LocalCall decides whether the form is shown or only refreshed.
    ''' </summary>
    Public Sub Init(ByVal folderID As String, ByVal StoreID As String, Optional ByVal LocalCall As Boolean = False)

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New InitDelegate(AddressOf Init), folderID, StoreID, LocalCall)
                Exit Sub
            End If

            Dim Folder As RDOFolder = Nothing

            LoadText()
            HideControls()

            Try
                Folder = FTApplication.RDOSession.GetFolderFromID(folderID, StoreID)
            Catch
            End Try

            ' A folder that cannot be opened is replaced by the parent of the default Inbox, and
            ' its IDs become the ones loaded.
            If Folder Is Nothing Then
                'Folder was deleted/moved
                Folder = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox).Parent()
                folderID = Folder.EntryID
                StoreID = Folder.StoreID
            Else
                ' The RDO folder was needed only for this existence test, so the reference is
                ' released.
                Folder = Nothing
            End If

            Dim frmPleaseWait As New frmPleaseWait
            frmPleaseWait.Caption = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "ManagmentPanel")
            frmPleaseWait.Show()
            ' DoEvents lets the wait form paint before the long tree fill blocks the thread.
            System.Windows.Forms.Application.DoEvents()

            ' WasChanges is cleared here and again at the end, so any change flag raised while the
            ' tree and panel were loading is discarded.
            WasChanges = False

            FolderTree.Nodes.Clear()

            FillTree(folderID, StoreID)

            LoadFolderInfo(folderID, StoreID)

            ' Find the selected folder in our new tree

            OldNode = FolderTree.Nodes.Find(folderID, True)(0)

            ' OldNode, found just above by searching the whole tree for the node keyed by
            ' folderID, is the node that cmdSave_Click and ApplyChanges later save.
            frmPleaseWait.Close()

            If Not LocalCall Then
                Me.Show()
            Else
                Me.Refresh()
            End If
            WasChanges = False
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#End Region

#Region "Checkboxes/Buttons actions"
    ''' <summary>
    ''' Option check box changes only mark the panel as needing a save; cmdSave_Click writes them
    ''' through SaveCheckBoxes.
    ''' </summary>
    Private Sub chkPrivateAsBlank_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPrivateAsBlank.CheckStateChanged
        m_bNeedToSave = True
    End Sub

    Private Sub chkNewMsgByDflt_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
                Handles chkNewMsgByDflt.CheckStateChanged
        Try
            m_bNeedToSave = True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the recipient picker for the selected node, whose Name is used as the folder ID and
    ''' Tag as the store ID. Afterwards it refreshes the buttons and marks the node bold when the
    ''' list has recipients. The numbered SaveDebugInfo calls record how far the handler got.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAdd.Click
        Try
            Dim nRetStep As Short
            Dim iListItemsCount As Short

            iListItemsCount = CShort(lvRecipients.Items.Count)
            FTHelper.SaveDebugInfo(nRetStep, 1, "frmManagement_cmdAdd_Click()")
            AddRecipientsFromMAPIUtils(lvRecipients, FolderTree.SelectedNode.Name, FolderTree.SelectedNode.Tag, RemovedMP, False)
            FTHelper.SaveDebugInfo(nRetStep, 2, Nothing)
            cmdRemove.Enabled = lvRecipients.Items.Count > 0
            cmdChangeRights.Enabled = lvRecipients.Items.Count > 0
            FTHelper.SaveDebugInfo(nRetStep, 3, Nothing)
            ' This is set from the list count after the dialog, not from whether anything was
            ' added. An empty list keeps the pending changes, such as removals, as they were.
            WasChanges = IIf(lvRecipients.Items.Count > 0, True, WasChanges)
            FTHelper.SaveDebugInfo(nRetStep, 4, Nothing)
            ' Resend stays disabled after an edit until the panel is reloaded, because
            ' cmdResend_Click sends the saved state.
            cmdResend.Enabled = False
            FTHelper.SaveDebugInfo(nRetStep, 5, Nothing)

            If lvRecipients.Items.Count > 0 Then
                ' A bold node font marks a folder with recipients; cmdRemove_Click sets it back to
                ' regular when the list empties, and ApplyChanges reads it when copying to
                ' subfolders.
                FolderTree.SelectedNode.NodeFont = New Font(FolderTree.Font.FontFamily.Name, FolderTree.Font.Size, FontStyle.Bold)
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdChangeRights_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdChangeRights.Click
        Try
            ' Changing rights reuses the list's double-click handler, passing on this button's
            ' sender and arguments.
            lvRecipients_DoubleClick(eventSender, eventArgs)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClose.Click
        Try
            Me.Hide()
            ' bCancel is set before Close so that code reacting to the close can tell it was
            ' cancelled rather than saved.
            bCancel = True
            Close()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdHelp.Click
        Try
            FTApplication.Activation.LorlaRel.ShowContextHelp("Management_Panel_Folders_Settings.htm")
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdLinks_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdLinks.Click

    End Sub

    Private Sub cmdLinks2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdLinks2.Click

    End Sub

    Private Sub cmdMove_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdMove.Click
        Try
            ' Pops up the context menu at the current screen position of the mouse pointer.
            MPContextMenuStrip.Show(MousePosition)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the first selected recipient, after an OK/Cancel confirmation naming it by
    ''' sub-item 1.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRemove.Click
        Try
            If lvRecipients.SelectedItems.Count = 0 Then Exit Sub

            Dim reply As Short = MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox2a") & " " & lvRecipients.SelectedItems(0).SubItems(1).Text & FTApplication.GetLocalizedText(Me.Name, "msgbox2b"), MsgBoxStyle.OkCancel)

            If reply = MsgBoxResult.Ok Then
                ' The removal is recorded in RemovedMP, keyed by sub-item 2, before the row is
                ' deleted, so ApplyChanges can still act on the removed recipient.
                FTHelper.RemovedChange(RemovedMP, lvRecipients.SelectedItems(0).SubItems(2).Text, False)
                lvRecipients.Items.Remove(lvRecipients.SelectedItems(0))
            Else
                Exit Sub
            End If

            cmdRemove.Enabled = lvRecipients.Items.Count > 0
            cmdChangeRights.Enabled = lvRecipients.Items.Count > 0
            WasChanges = True
            cmdResend.Enabled = False

            If lvRecipients.Items.Count = 0 Then
                FolderTree.SelectedNode.NodeFont = New Font(FolderTree.Font.FontFamily.Name, FolderTree.Font.Size, FontStyle.Regular)
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resends the folder to the first selected recipient. It stops with a message when the folder
    ''' has no items and does nothing when the list is empty or the folder is not marked updateable.
    ''' </summary>
    Private Sub cmdResend_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdResend.Click
        Try
            Dim nFolderItems As Integer

            'Check if there is any item inside as if no it do not make any sense to send shared by default

            nFolderItems = FTApplication.RDOSession.GetFolderFromID(FolderTree.SelectedNode.Name).Items.Count

            If nFolderItems = 0 Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "NoItemsInFolder"), MsgBoxStyle.Information)
                Exit Sub
            End If

            If lvRecipients.Items.Count > 0 Then
                ' Pending recipient changes are applied first so the resend works from the saved
                ' list.
                If WasChanges = True Then ApplyChanges()
                If FTApplication.Database.GetUpdateable(FolderTree.SelectedNode.Name) Then
                    Dim DestFolder As shareLite3.Folder = FTApplication.ShareLiteSession.Folders.Item(FolderTree.SelectedNode.Name)

                    Dim args(1) As String
                    args(0) = FolderTree.SelectedNode.Name
                    ' The arguments are the folder's entry ID and the selected row's sub-item 2,
                    ' joined with FTApplication.Delimiter into one string.
                    args(1) = lvRecipients.SelectedItems(0).SubItems(2).Text

                    FTApplication.ManageProgressBar = New FTManageProgressBar
                    FTApplication.ManageProgressBar.sFolderName = FTHelper.GetFolderName(FolderTree.SelectedNode.Name, FolderTree.SelectedNode.Tag)
                    FTApplication.ManageProgressBar.sEntryID = FolderTree.SelectedNode.Name

                    Dim sMsgID As String

                    ' Each resend gets a newly generated GUID as its message ID.
                    sMsgID = FTHelper.CreateGUID()

                    ' The folder is added to the ignore list for update logs before ResendEx runs,
                    ' so the resend itself is not logged as a folder update.
                    FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(DestFolder.EntryID)
                    DestFolder.ResendEx(Join(args, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sMsgID, FTApplication.ManageProgressBar)
                    DestFolder = Nothing
                End If
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves in a fixed order: check box options, the checked-item change, then recipient changes.
    ''' OldNode and RemovedMP are cleared only afterwards, because all three steps use OldNode and
    ''' ApplyChanges relies on RemovedMP. The form is hidden first and closed last. Each step runs
    ''' only when its flag is set, and the flag is cleared once that step has run.
    ''' </summary>
    Public Sub cmdSave_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSave.Click
        Try
            'Clean memory
            Me.Hide()

            'Checkboxes
            If m_bNeedToSave Then
                SaveCheckBoxes(OldNode)
                m_bNeedToSave = False
            End If

            If ItemChecked Then
                CheckedItem(OldNode.Name, OldNode.Tag)
                ItemChecked = False
            End If

            'Recipients
            If WasChanges Then
                ApplyChanges()
                WasChanges = False
            End If

            OldNode = Nothing
            RemovedMP = Nothing

            Close()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdUnsubscribe_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdUnsubscribe.Click
        Try
            ' SenderEmail comes from the last LoadSubscription. After a successful unsubscribe the
            ' whole panel is rebuilt through Init for the same node.
            If FTHelper.Unsubscribe(FolderTree.SelectedNode.Name, SenderEmail) Then
                Init(FolderTree.SelectedNode.Name, FolderTree.SelectedNode.Tag, False)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the recipient list for OldNode and, when the subfolders flag is set, copies the
    ''' settings to subfolders, using the node's bold font as the sign that the folder has
    ''' recipients. It then compares the list with the load-time snapshot to decide whether to send
    ''' the recipient list.
    ''' </summary>
    Private Sub ApplyChanges()
        Try

            Dim bResent, bListChanged As Boolean
            Dim result As STRUCT_REMOVEDMAIL

            bResent = False
            ' bResent starts as False and is passed to SaveListChanges, which returns the removal
            ' details used by the subfolder copy.
            result = SaveListChanges(OldNode, bResent)

            If FTApplication.Database.GetFlag(OldNode.Name, FTApplication.FolderFlag.SubFolders) Then
                CopySettingsToSubFolders(OldNode, OldNode.NodeFont.Bold, result, bListChanged)
            End If

            ' The comparison assigned here replaces whatever value bListChanged held when it was
            ' passed to the subfolder copy.
            bListChanged = ListIDstr <> GetListIDStr()

            ' All three must hold. For example, a folder loaded with 0 recipients and given 2 on
            ' this visit is saved above but not sent here; one loaded with 3 and edited down to 2
            ' is sent.
            If bListChanged And lvRecipients.Items.Count > 0 And iListItemsCountOnStart <> 0 Then
                FTHelper.SendRecipients(OldNode.Name, False)
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#End Region
End Class
