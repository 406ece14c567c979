' Command handlers and helpers for the folder-sharing wizard form. The Next and Back buttons move
' m_iStep, skipping optional steps, and then call LoadStep. Finish, Cancel and Close set
' m_bClosingFromCode before closing the form. Other helpers stop sharing a folder, resend its
' items to checked users through a ShareLite folder, or show a read-only summary of who shared it.
' State is shared through form fields such as m_oFolder, m_iStep, m_sNewMails and m_sSenderEmail.
' Callbacks from the progress bar and the filter handler may arrive off the UI thread, so they are
' marshalled back before reaching ItemsSent.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Data.SQLite


Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    'declaration for sharing folder wizard

    Public Delegate Sub OnFilteredEventHandler(ByVal folderID As String)

    ''' <summary>
    ''' Static entry point that raises OnFiltered with the given folder ID, so code without a form
    ''' instance can signal that filtering of a folder is done.
    ''' </summary>
    Public Shared Sub OnFilteredAll(ByVal folderID As String)
        RaiseEvent OnFiltered(folderID)
    End Sub


    ''' <summary>
    ''' Stops sharing a folder: it notifies the recipients, deletes their rows, and drops the
    ''' folder's ShareLite and sensitive-folder tracking. When the folder's SubFolders flag is set,
    ''' it recurses into the direct child folders without asking. It returns True only when
    ''' recipients were found and removed. It returns False when the user declines, when the folder
    ''' has no recipients, or when an exception is logged.
    ''' </summary>
    Private Function RemoveAllUsers(ByVal sEntryId As String, ByVal bAskBeforeDelete As Boolean) As Boolean
        Dim bWithSubFolders As Boolean
        Dim cEmails As Collection
        Dim i As Short
        Dim iFolders As Short
        Dim oFolder As Redemption.RDOFolder = Nothing
        Dim oRecipient As CRecipient

        Try
            If bAskBeforeDelete Then
                ' Only the top-level call asks for confirmation; the recursive calls pass False so
                ' the user is asked just once.
                If MsgBox(FTApplication.GetLocalizedText(Me.Name, "Delete"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If
            Me.Hide()

            Using oCommand As New SQLiteCommand(FTApplication.Database.Connection)
                oCommand.CommandText = "SELECT email FROM Recipients WHERE folderID = @folderID"
                oCommand.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId

                Using oReader As SQLiteDataReader = oCommand.ExecuteReader
                    ' No recipients means the folder is not shared, so nothing is deleted and the
                    ' result stays False.
                    If oReader.HasRows = False Then
                        Exit Function
                    End If
                    cEmails = New Collection
                    While oReader.Read
                        oRecipient = New CRecipient
                        oRecipient.eMail = oReader(0).ToString
                        Try
                            ' The email is used as the collection key, so a duplicate address
                            ' raises an exception that is swallowed, and each address is notified
                            ' only once.
                            cEmails.Add(oRecipient, oRecipient.eMail)
                        Catch
                        End Try
                        oRecipient = Nothing
                    End While
                    oRecipient = Nothing
                End Using
            End Using

            ' The flag is read here, before the deletes below remove this folder's rows.
            bWithSubFolders = FTApplication.Database.GetFlag(sEntryId, FTApplication.FolderFlag.SubFolders)

            If cEmails IsNot Nothing Then
                ' Recipients are notified while the list of addresses is still in hand; the
                ' database rows are deleted afterwards.
                Call FTHelper.SendRemoved(cEmails, sEntryId)
                cEmails = Nothing

                RemoveAllUsers = True
                Using oCommand As New SQLiteCommand(FTApplication.Database.Connection)
                    oCommand.Parameters.Add("@folderID", System.Data.DbType.String).Value = sEntryId

                    oCommand.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                    oCommand.ExecuteNonQuery()
                    oCommand.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    oCommand.ExecuteNonQuery()
                End Using
                Try
                    ' The folder may not be tracked by the ShareLite session, so a failed removal
                    ' is ignored.
                    FTApplication.ShareLiteSession.Folders.Remove(sEntryId)
                Catch
                End Try

                FTHelper.RemoveItemsFromShareLite(sEntryId)

                ' The cached sensitive list is refreshed only when this folder was actually in it.
                If FTApplication.CurrentApplication.SensitiveFoldersList.ContainsKey(sEntryId) = True Then
                    FTApplication.CurrentApplication.SensitiveFoldersList.Remove(sEntryId)
                    FTApplication.CurrentApplication.RefreshSensitiveFoldersList()
                End If

                If bWithSubFolders Then
                    Try
                        ' An entry ID that no longer resolves leaves oFolder as Nothing, which
                        ' ends the recursion for this branch.
                        oFolder = FTApplication.RDOSession.GetFolderFromID(sEntryId)
                    Catch
                    End Try

                    If oFolder IsNot Nothing Then
                        iFolders = oFolder.Folders.Count
                    Else
                        Exit Function
                    End If

                    If iFolders = 0 Then
                        Exit Function
                    Else
                        ' The Redemption folder collection is 1-based. Each child is processed
                        ' with its own SubFolders flag, so deeper levels are removed only where
                        ' that flag is set.
                        For i = 1 To iFolders
                            RemoveAllUsers(oFolder.Folders.Item(i).EntryID, False)
                        Next
                    End If

                    oFolder = Nothing
                End If
            End If

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Switches the wizard to the read-only summary tab, index 6. All navigation buttons are hidden
    ''' except Close. The label shows who first shared the folder.
    ''' </summary>
    Private Sub LoadAsReadOnly()
        Dim sSenderName As String = ""
        Dim sString As String

        Try
            TabControl1.SelectTab(6)
            cmdCancel.Visible = False
            cmdBack.Visible = False
            cmdNext.Visible = False
            cmdFinish.Visible = False
            cmdClose.Visible = True

            Using oCommand As New SQLiteCommand(FTApplication.Database.Connection)
                'search for the name of the sender: first the nick or the name and email 
                oCommand.CommandText = "SELECT fullname, email FROM Recipients WHERE FirstShared = 1 AND folderID = @folderID"
                oCommand.Parameters.Add("@folderID", System.Data.DbType.String).Value = m_oFolder.EntryID

                Dim oReader As SQLiteDataReader = oCommand.ExecuteReader
                'if the sender is not internal take the name and the email
                If oReader.HasRows = False Then
                    oReader.Close()
                    ' Fallback: when no row is marked FirstShared, the row with bool = 1 is used
                    ' instead. The same @folderID parameter is reused.
                    oCommand.CommandText = "SELECT fullname, email FROM Recipients WHERE bool = 1 AND folderID = @folderID"
                    oReader = oCommand.ExecuteReader
                End If
                If oReader.HasRows = False Then
                    sSenderName = "unknown"
                    ' m_sSenderEmail is a form field, so this "unknown" value stays visible to the
                    ' rest of the form after this method.
                    m_sSenderEmail = "unknown"
                Else
                    'take only first line of readers
                    oReader.Read()
                    sSenderName = oReader(0).ToString
                    m_sSenderEmail = oReader(1).ToString
                End If
                oReader.Close()
            End Using

            sString = sSenderName & " (" & m_sSenderEmail & ")"
            ' Keeps the label at 44 characters or fewer by cutting the email. Example: a
            ' 20-character name and a 30-character email give 53 characters. The email is cut to
            ' 39 - 20 = 19 characters, then "..." is added, giving 20 + 2 + 19 + 3 = 44.
            If Len(sString) > 44 Then
                sString = sSenderName
                sSenderName = m_sSenderEmail.Substring(0, 39 - Len(sString))
                sString = sString & " (" & sSenderName & "..."
            End If
            Label14.Text = sString
            Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step6")
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shown only for folders the database marks as updateable. If the user confirms and does not
    ''' choose updating after send/receive, folder flag 6 is cleared and the matching ShareLite
    ''' folder is told to ignore events.
    ''' </summary>
    Private Sub LoadManAutoSharingForm()
        Dim iForm As frmManAutoSharing
        Dim iShareLiteFolder As shareLite3.Folder

        Try
            If FTApplication.Database.GetUpdateable(m_oFolder.EntryID) = True Then
                iForm = New frmManAutoSharing
                Call iForm.ShowDialog()
                If iForm.OK = True Then
                    If iForm.AfterSndRcv = False Then
                        Call FTApplication.Database.SetFlag(m_oFolder.EntryID, m_oFolder.StoreID, 6, False)
                        iShareLiteFolder = Nothing
                        Try
                            ' Find may throw when the folder is not tracked; in that case
                            ' iShareLiteFolder stays Nothing and is skipped.
                            iShareLiteFolder = FTApplication.ShareLiteSession.Folders.Find(, m_oFolder.EntryID, m_oFolder.StoreID)
                        Catch
                        End Try
                        If iShareLiteFolder IsNot Nothing Then
                            iShareLiteFolder.IgnoreEvents = True
                        End If
                    End If
                End If
                iForm.Dispose()
                iForm = Nothing
            End If

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as any user row has a third column other than "1". An empty list, or a
    ''' list where every row has "1", returns False. If an exception is logged, the function falls
    ''' through and returns the default False.
    ''' </summary>
    Private Function IsChangedList() As Boolean
        Dim i As Short

        Try
            For i = 0 To lvUsers.Items.Count - 1
                If Not lvUsers.Items.Item(i).SubItems(2).Text = "1" Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' Resends the folder to the users checked in lvResendUsers. It first drops users already
    ''' removed, then finds or creates the ShareLite folder and sends through it. Every path ends in
    ''' ItemsSent, either directly or through the progress bar's onFinishResend event.
    ''' </summary>
    Private Sub ResendItemsToSelectedUsers()
        Dim sArguments As String()
        Dim x As Short
        Dim oNewFolder As shareLite3.Folder
        Dim sGUID As String

        Try
            oNewFolder = Nothing
            DeleteRemovedUsers(m_oFolder.EntryID)

            ' Create a GUID
            sGUID = FTHelper.CreateGUID

            ' ReDim (2) gives three slots. Only slots 0 (entry ID) and 1 (addresses) are filled
            ' before the array is joined with FTApplication.Delimiter.
            ReDim sArguments(2)
            sArguments(0) = m_oFolder.EntryID
            m_sNewMails = ""
            For x = 0 To lvResendUsers.Items.Count - 1
                If lvResendUsers.Items(x).Checked = True Then
                    ' Each checked address is followed by ";". For example, two checked users give
                    ' "a@x;b@y;", so an empty string means nobody was checked.
                    m_sNewMails = m_sNewMails & lvResendUsers.Items(x).SubItems(1).Text & ";"
                End If
            Next

            sArguments(1) = m_sNewMails
            ' A fresh progress-bar wrapper is created for each resend. It is bound to this form's
            ' ProgressBar and folder ID, and its onFinishResend event is handled below.
            ManageWizardProgressBar = New FTWizardProgressBar
            ManageWizardProgressBar.ProgressBar = Me.ProgressBar
            ManageWizardProgressBar.SetFolderID = m_oFolder.EntryID
            Try
                oNewFolder = FTApplication.ShareLiteSession.Folders.Find(, m_oFolder.EntryID, m_oFolder.StoreID)
            Catch
            End Try

            If oNewFolder Is Nothing Then
                ' The folder is created in the ShareLite session only when Find did not return it.
                ' The same progress wrapper is passed in.
                oNewFolder = FTApplication.ShareLiteSession.Folders.Add(m_oFolder.EntryID, m_oFolder.StoreID, , ManageWizardProgressBar)
            End If
            ' Events are ignored on this folder so the resend itself does not trigger the folder's
            ' own change handling.
            oNewFolder.IgnoreEvents = True

            AddFolder(oNewFolder.ID)

            If Len(m_sNewMails) = 0 Then
                ' Nothing to send, so the wizard is told at once that sending is finished.
                Call ItemsSent("")
            Else
                If (Len(m_sNewMails) <> 0) Then
                    ' Registered before sending, so updates produced by this resend are excluded
                    ' from the update logs.
                    FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(oNewFolder.EntryID)

                    ' Some Items to send
                    If m_oFolder.Items.Count > 0 Then
                        ' A folder with items is resent with the progress wrapper. ItemsSent is
                        ' then reached through onFinishResend rather than being called here.
                        oNewFolder.ResendEx(Join(sArguments, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sGUID, ManageWizardProgressBar)

                    Else
                        ' No items to send
                        oNewFolder.Send(Join(sArguments, FTApplication.Delimiter))
                        ' An empty folder needs only the sharing message, so completion is
                        ' reported immediately.
                        Call ItemsSent("")
                    End If

                Else
                    Call ItemsSent("")
                End If
            End If

            oNewFolder = Nothing

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    Private Sub tLink_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tLink.Click
        Try
            Call ChangeFolder(True)
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Function GetRights() As Short
        Try
            ' The indexes follow the order of the items added to cmbRights in LoadAllText: full,
            ' full without delete, view only. No selection (-1) or any other index falls back to
            ' the most restrictive right, OnlyView.
            Select Case cmbRights.SelectedIndex
                Case 0
                    Return CRecipient.eRights.FullRights
                Case 1
                    Return CRecipient.eRights.FullNoDelete
                Case 2
                    Return CRecipient.eRights.OnlyView
                Case Else
                    Return CRecipient.eRights.OnlyView
            End Select
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return CRecipient.eRights.OnlyView
        End Try
    End Function

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Try
            FTApplication.Activation.LorlaRel.ShowContextHelp("Sharing_Folders.htm")
        Catch
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Past the first step the user must confirm. A resend may be in progress, so it is
            ' cancelled, and any failure from that is ignored.
            If m_iStep <> 0 Then
                If MsgBox(FTApplication.GetLocalizedText(Me.Name, "CancelMsgBox"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, FTApplication.Title) = MsgBoxResult.Yes Then
                    Try
                        FTApplication.ShareLiteSession.CancelResend()
                    Catch
                    End Try
                    m_bClosingFromCode = True
                    Me.Close()
                End If
            Else
                ' I'm checking if we are closing the form from the code or the user (Xbutton or ALT+F4) itself.
                ' Basically the form unload is always coming from sharing forms, so we don't want to triggered a roll back.
                m_bClosingFromCode = True
                Me.Close()
            End If
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Try
            ' Back mirrors Next in reverse order: step 3 is checked before step 2. Example: from
            ' step 4 with a changed list and Advanced unchecked, the step goes 3, then 2, then 1.
            m_iStep = m_iStep - 1

            If m_iStep = 3 And IsChangedList() = True Then
                m_iStep = m_iStep - 1
            End If
            If m_iStep = 2 And chkAdvanced.CheckState = CheckState.Unchecked Then
                m_iStep = m_iStep - 1
            End If

            Call LoadStep()
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Try
            ' Step 2 (advanced options) is skipped when Advanced is unchecked. Step 3 is skipped
            ' when IsChangedList is True. Example: from step 1 with Advanced unchecked and a
            ' changed list, the step goes 2, then 3, then 4.
            m_iStep = m_iStep + 1

            If m_iStep = 2 And chkAdvanced.CheckState = CheckState.Unchecked Then
                m_iStep = m_iStep + 1
            End If
            If m_iStep = 3 And IsChangedList() = True Then
                m_iStep = m_iStep + 1
            End If

            Call LoadStep()
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFinish.Click
        Try
            Me.Hide()
            ' The auto-sharing dialog is offered only for a folder that was not already shared and
            ' is the default Inbox or Sent Items folder.
            If m_bSharedFolder = False And (m_oFolder.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).EntryID Or m_oFolder.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).EntryID) Then
                LoadManAutoSharingForm()
            End If

            If m_bSharedSubFolders Then
                ' The second argument is True when the send/receive box is unchecked. IIf returns
                ' Object, which Option Strict Off converts implicitly. Shared subfolders update
                ' everything; otherwise only this folder is updated.
                Call FTApplication.CurrentApplication.UpdateAll(False, IIf(chkSendReceive.CheckState = CheckState.Checked, False, True), False)
            Else
                Call FTApplication.CurrentApplication.UpdateFolder(m_oFolder, IIf(chkSendReceive.CheckState = CheckState.Checked, False, True), False, False)
            End If

            m_bClosingFromCode = True
            Me.Close()

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            m_bClosingFromCode = True
            Me.Close()
        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>
    ''' Both update-option buttons run the same initialisation for the current folder and store.
    ''' </summary>
    Private Sub cmdUpdatesOptions0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdatesOptions0.Click
        Try
            Dim oFrm As New frmUpdatesOptions

            oFrm.Init(m_oFolder.EntryID, m_oFolder.StoreID, True)

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    Private Sub cmdUpdatesOptions1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdatesOptions1.Click
        Try
            Dim oFrm As New frmUpdatesOptions

            oFrm.Init(m_oFolder.EntryID, m_oFolder.StoreID, True)

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub lvResendUsers_ColumnClick1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResendUsers.ColumnClick
        Dim i As Integer

        Try
            If e.Column = 0 Then
                ' Each click on the first column header flips m_bSelect, so successive clicks
                ' alternate between checking and unchecking every user.
                m_bSelect = IIf(m_bSelect = True, False, True)

                For i = 0 To lvResendUsers.Items.Count - 1
                    lvResendUsers.Items(i).Checked = m_bSelect
                Next
            End If

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub LoadAllText()
        Try
            ' The generic text loader runs first; the explicit assignments below then set texts
            ' for controls that need their own keys.
            Call FTHelper.LoadText(Me, Me)

            cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdNav(0)")
            cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdNav(1)")
            cmdBack.Text = FTApplication.GetLocalizedText(Me.Name, "cmdNav(2)")
            cmdNext.Text = FTApplication.GetLocalizedText(Me.Name, "cmdNav(3)")
            cmdFinish.Text = FTApplication.GetLocalizedText(Me.Name, "cmdNav(4)")
            cmdClose.Text = FTApplication.GetLocalizedText(Me.Name, "cmdClose")

            lvUsers.Columns(0).Text = FTApplication.GetLocalizedText(Me.Name, "lvUsers1")
            lvUsers.Columns(1).Text = FTApplication.GetLocalizedText(Me.Name, "lvUsers2")

            cmbRights.Items.Clear()
            ' The order of these three items is what GetRights relies on when it maps the selected
            ' index to a right.
            cmbRights.Items.Add(FTApplication.GetLocalizedText(Me.Name, "optFull"))
            cmbRights.Items.Add(FTApplication.GetLocalizedText(Me.Name, "optFullNoDelete"))
            cmbRights.Items.Add(FTApplication.GetLocalizedText(Me.Name, "optView"))
            ToolTip1.SetToolTip(Me.cmdAdd, FTApplication.GetLocalizedText(Me.Name, "cmdAdd"))
            ToolTip1.SetToolTip(Me.cmdRemove, FTApplication.GetLocalizedText(Me.Name, "cmdRemove"))

            cmdPassword.Text = FTApplication.GetLocalizedText(Me.Name, "cmdPassword")
            cmdFilters.Text = FTApplication.GetLocalizedText(Me.Name, "cmdFilters")
            ' German texts need a different layout, so cmdFilters is moved to 3000 twips,
            ' converted to pixels.
            If (FTApplication.Language = "DE") Then
                cmdFilters.Top = CInt(FTHelper.TwipsToPixelsY(3000))
            End If

            cmdUpdatesOptions0.Text = FTApplication.GetLocalizedText(Me.Name, "cmdUpdatesOptions")
            cmdUpdatesOptions1.Text = FTApplication.GetLocalizedText(Me.Name, "cmdUpdatesOptions")
            cmdCancelSync.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancelSync")
            lvResendUsers.Columns(0).Text = FTApplication.GetLocalizedText(Me.Name, "lvUsers1")
            lvResendUsers.Columns(1).Text = FTApplication.GetLocalizedText(Me.Name, "lvUsers2")

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>
    ''' The resend may finish on a worker thread. Invoke marshals the call to the UI thread before
    ''' ItemsSent touches controls.
    ''' </summary>
    Private Sub ManageWizardProgressBar_onFinishResend(ByVal folderID As String) Handles ManageWizardProgressBar.onFinishResend
        Dim d As ItemsSentHandler

        Try
            If Me.InvokeRequired Then
                d = New ItemsSentHandler(AddressOf ItemsSent)
                Me.Invoke(d, New Object() {folderID})
            Else
                Call ItemsSent(folderID)
            End If

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Delegate Sub ItemsSentHandler(ByVal FolderID As String)

    ''' <summary>
    ''' When called off the UI thread, this handler re-invokes itself through Invoke; the second
    ''' call then runs on the UI thread and reaches ItemsSent.
    ''' </summary>
    Private Sub filterHandler_OnFiltered(ByVal folderID As String) Handles filterHandler.OnFiltered
        Dim d As OnFilteredEventHandler

        Try
            If Me.InvokeRequired Then
                d = New OnFilteredEventHandler(AddressOf filterHandler_OnFiltered)
                Me.Invoke(d, New Object() {folderID})
            Else
                Call ItemsSent(folderID)
            End If

        Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub lvUsers_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvUsers.ItemSelectionChanged
        Try
            ' SelectedItems(0) throws when the change leaves nothing selected, as on deselection;
            ' that exception is swallowed.
            lvUsers.SelectedItems(0).EnsureVisible()
        Catch
        End Try
    End Sub
End Class
