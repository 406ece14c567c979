' Event handlers for a management form that pairs a folder tree built from Redemption RDO folders
' with a recipient list view and a set of sharing-option controls. Edits are tracked in three form
' flags: m_bNeedToSave for option controls, WasChanges for rights edits and unchecks, and
' ItemChecked for recipient check changes. Selecting another folder, pressing Escape or closing
' the form flushes pending work for OldNode in a fixed order: prompt and SaveCheckBoxes, then
' ApplyChanges, then CheckedItem. CheckedItem writes recipient active flags and the folder's
' updateable flag to SQLite in one transaction, registers or removes the folder in the ShareLite
' session, and afterwards queues a removal mail and a resend.
Imports System.ComponentModel
Imports Redemption

Partial Public Class frmManagement
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Resets r_bResent to False before delegating, so the caller sees True only if
	''' SaveChangesRoutine sets it through the ByRef argument. The node's Name is passed as the
	''' folder ID and its Tag as the store ID. A Nothing node or an exception returns the type's
	''' default value.
	''' </summary>
	Private Function SaveListChanges(ByRef tNode As TreeNode, ByRef r_bResent As Boolean) As STRUCT_REMOVEDMAIL
		Try
			If tNode Is Nothing Then Return Nothing
			r_bResent = False
			Return SaveChangesRoutine(lvRecipients, tNode.Name, tNode.Tag, RemovedMP, 0, r_bResent)
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Function

	Private Sub frmManagement_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		Try
			Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
			' Escape uses the same flush order as the Closing handler. CheckedItem must run before
			' OldNode is cleared, because it reads the folder ID from OldNode.Name and the store
			' ID from OldNode.Tag.
			If KeyAscii = 27 Then
				If m_bNeedToSave Then
					If MsgBoxResult.Yes = MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox1"), MsgBoxStyle.YesNo + MsgBoxStyle.Information, FTApplication.Title) Then
						SaveCheckBoxes(OldNode)
					End If
				End If
				If WasChanges Then Call ApplyChanges()
				If ItemChecked Then CheckedItem(OldNode.Name, OldNode.Tag)
				OldNode = Nothing
				RemovedMP = Nothing
				Me.Hide()
				Me.Close()
			End If
			' A zero character code is marked handled so the form does not process it further.
			If KeyAscii = 0 Then
				eventArgs.Handled = True
			End If
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub



	Private Sub frmManagement_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
			' For German and French, the private-marking checkbox is set to 25 pixels high. Other
			' languages keep the designer height.
			If FTApplication.Language = "DE" Or FTApplication.Language = "FR" Then chkMarkItemAsPrivate.Height = 25
			' Clears the rights-changed flag so a freshly opened form has nothing to flush.
			WasChanges = False
			FTHelper.ShowForm(Me)
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	''' <summary>
	''' Every caption comes from GetLocalizedText, keyed by the form name and a control key. If any
	''' lookup throws, the remaining captions keep their designer text because the Catch ends the
	''' whole routine.
	''' </summary>
	Private Sub LoadText()
		Try
			chkSubfolders.Text = FTApplication.GetLocalizedText(Me.Name, "chkSubfolders.Caption")
			chkNewMsgByDflt.Text = FTApplication.GetLocalizedText(Me.Name, "chkNewMsgByDflt.Caption")
			cmdUnsubscribe.Text = FTApplication.GetLocalizedText(Me.Name, "cmdUnsubscribe.Caption")
			cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
			chkComments.Text = FTApplication.GetLocalizedText(Me.Name, "chkComments.Caption")
			chkPrivateOrPersonal.Text = FTApplication.GetLocalizedText(Me.Name, "chkPrivateOrPersonal.Caption")
			chkAttachments.Text = FTApplication.GetLocalizedText(Me.Name, "chkAttachments.Caption")
			chkMarkItemAsPrivate.Text = FTApplication.GetLocalizedText(Me.Name, "chkMarkItemAsPrivate.Caption")
			chkBirthdaysAnniversaries.Text = FTApplication.GetLocalizedText(Me.Name, "chkBirthdaysAnniversaries.Caption")
			chkHolidays.Text = FTApplication.GetLocalizedText(Me.Name, "chkHolidays.Caption")
			chkPrivateAsBlank.Text = FTApplication.GetLocalizedText(Me.Name, "chkPrivateAsBlank.Caption")
			Label20.Text = FTApplication.GetLocalizedText(Me.Name, "Label20.Caption")
			' When the application title is "ShareContacts", the private-as-blank option is
			' hidden.
			If FTApplication.Title = "ShareContacts" Then chkPrivateAsBlank.Visible = False
			lblUpdateManually.Text = FTApplication.GetLocalizedText(Me.Name, "lblUpdateManually.Caption")
			lblShareGroup.Text = FTApplication.GetLocalizedText(Me.Name, "lblShareGroup.Caption") & " "
			Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption") & " "
			Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Caption")
			Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption") & " "
			Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4.Caption")
			cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp.Caption")
			cmdSave.Text = FTApplication.GetLocalizedText(Me.Name, "cmdSave.Caption")
			cmdClose.Text = FTApplication.GetLocalizedText(Me.Name, "cmdClose.Caption")
			lvRecipients.Columns.Item(0).Text = FTApplication.GetLocalizedText(Me.Name, "lvRecipients.ColumnHeader(1).Text")
			lvRecipients.Columns.Item(1).Text = FTApplication.GetLocalizedText(Me.Name, "lvRecipients.ColumnHeader(2).Text")
			lvRecipients.Columns.Item(2).Text = FTApplication.GetLocalizedText(Me.Name, "lvRecipients.ColumnHeader(3).Text")
			lvRecipients.Columns.Item(3).Text = FTApplication.GetLocalizedText(Me.Name, "lvRecipients.ColumnHeader(5).Text")
			' The combo box is cleared first so that repeated calls do not add its two entries
			' twice.
			cboUpdateManually.Items.Clear()
			cboUpdateManually.Items.Add((FTApplication.GetLocalizedText(Me.Name, "cboUpdateManually.AddItem1")))
			cboUpdateManually.Items.Add((FTApplication.GetLocalizedText(Me.Name, "cboUpdateManually.AddItem2")))
			cmdMove.Text = FTApplication.GetLocalizedText(Me.Name, "cmdMove.Caption")
			' Menu items are looked up by their Name key. A key not found returns Nothing, and
			' setting .Text on it throws, so the remaining captions are skipped.
			MPContextMenuStrip.Items.Item("ShowUpdatesReportToolStripMenuItem").Text = FTApplication.GetLocalizedText(Me.Name, "Choice4.Caption")
			MPContextMenuStrip.Items.Item("RemoveRemindersToolStripMenuItem").Text = FTApplication.GetLocalizedText(Me.Name, "Choice3.Caption")
			MPContextMenuStrip.Items.Item("ReconfigurateToOtherFolderToolStripMenuItem").Text = FTApplication.GetLocalizedText(Me.Name, "Choice1.Caption")
			MPContextMenuStrip.Items.Item("DisableFolderSharingToolStripMenuItem").Text = FTApplication.GetLocalizedText(Me.Name, "Choice2.Caption")
			cmdUpdatesOptions.Text = FTApplication.GetLocalizedText(Me.Name, "cmdUpdatesoptions.Caption")
			cmdChangeRights.Text = FTApplication.GetLocalizedText(Me.Name, "cmdChangeRights.Caption")
			Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "ManagmentPanel")
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	Private Sub frmManagement_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		Try
			' While bCancel is set, the close is refused before any prompt or flush runs.
			If bCancel Then
				eventArgs.Cancel = True
				Exit Sub
			End If
			If m_bNeedToSave And Not bCancel Then
				If MsgBoxResult.Yes = MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox1"), MsgBoxStyle.YesNo + MsgBoxStyle.Information, FTApplication.Title) Then
					SaveCheckBoxes(OldNode)
				End If
			End If
			' The same flush order as the Escape path. The form is only hidden here, and the close
			' goes ahead because Cancel is left False.
			If WasChanges Then Call ApplyChanges()
			If ItemChecked Then CheckedItem(OldNode.Name, OldNode.Tag)
			OldNode = Nothing
			RemovedMP = Nothing
			Me.Hide()
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.Click
		m_bNeedToSave = True
	End Sub


	''' <summary>
	''' Checking private-or-personal disables and clears private-as-blank. Unchecking it re-enables
	''' and checks private-as-blank only when the selected folder's default item type is
	''' appointment. For other folder types, private-as-blank stays as it was.
	''' </summary>
	Private Sub chkPrivateOrPersonal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrivateOrPersonal.CheckStateChanged
		Try
			Dim ofolder As RDOFolder
			m_bNeedToSave = True
			If chkPrivateOrPersonal.CheckState = CheckState.Checked Then
				chkPrivateAsBlank.Enabled = False
				chkPrivateAsBlank.CheckState = CheckState.Unchecked
			Else
				ofolder = FTApplication.RDOSession.GetFolderFromID(FolderTree.SelectedNode.Name)
				If ofolder.DefaultItemType = rdoDefaultItemType.olAppointmentItem Then
					chkPrivateAsBlank.CheckState = CheckState.Checked
					chkPrivateAsBlank.Enabled = True
				End If
			End If
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub


	''' <summary>
	''' Each option checkbox handler only marks the options dirty. The actual write happens in
	''' SaveCheckBoxes when the user leaves the folder or closes the form.
	''' </summary>
	Private Sub chkComments_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkComments.CheckStateChanged
		m_bNeedToSave = True
	End Sub

	Private Sub chkMarkItemAsPrivate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMarkItemAsPrivate.CheckStateChanged
		m_bNeedToSave = True
	End Sub


	Private Sub chkSubfolders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSubfolders.CheckStateChanged
		m_bNeedToSave = True
	End Sub


	Private Sub chkBirthdaysAnniversaries_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBirthdaysAnniversaries.CheckStateChanged
		m_bNeedToSave = True
	End Sub


	Private Sub chkHolidays_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHolidays.CheckStateChanged
		m_bNeedToSave = True
	End Sub

	Private Sub chkAttachments_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAttachments.CheckStateChanged
		m_bNeedToSave = True
	End Sub

	''' <summary>
	''' Compares each list row with the stored state, using the e-mail in sub-item 2, and writes
	''' only the differences. For example, take rows a (checked, stored inactive), b (unchecked,
	''' stored active) and c (checked, stored active). Row a is set to bool=1 and bResent is set.
	''' Row b is set to bool=0, and "b;" is added to the removed list. Row c is left alone. Every
	''' row's e-mail is added to tMessage, giving "a;b;c;".
	''' </summary>
	Private Sub CheckedItem(ByVal tFolderID As String, ByVal StoreID As String)
		Dim objFolder As shareLite3.Folder = Nothing
		Dim tMessage As New Text.StringBuilder
		Dim iCount As Short
		Dim i As Short
		Dim bFound As Boolean
		Dim bResent As Boolean
		Dim rWasMail As Boolean
		Dim aRemovedSTR As New Text.StringBuilder
		Dim RMRemoved As STRUCT_REMOVEDMAIL

		Try
			iCount = lvRecipients.Items.Count
			' With an empty list nothing is written, and ItemChecked stays True.
			If iCount = 0 Then Exit Sub
			' One transaction covers the recipient flags and the updateable flag, so they commit
			' together. Any failure rolls everything back and exits before the mail and resend
			' steps.
			Using cTransaction As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction
				Try
					For i = 0 To iCount - 1
						If lvRecipients.Items.Item(i).Checked Then
							If FTApplication.Database.ActiveRecipient(tFolderID, lvRecipients.Items.Item(i).SubItems(2).Text) = False Then
								Using cCommand As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
									cCommand.CommandText = "UPDATE Recipients SET bool = 1 WHERE email = @eMail AND folderID = @folderID"
									cCommand.Parameters.Add("@eMail", DbType.String).Value = lvRecipients.Items.Item(i).SubItems(2).Text
									cCommand.Parameters.Add("@folderID", DbType.String).Value = tFolderID
									cCommand.ExecuteNonQuery()
								End Using
								bResent = True
							End If
						Else
							If FTApplication.Database.ActiveRecipient(tFolderID, lvRecipients.Items.Item(i).SubItems(2).Text) = True Then
								Using cCommand As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
									cCommand.CommandText = "UPDATE Recipients SET bool = 0 WHERE email = @eMail AND folderID = @folderID"
									cCommand.Parameters.Add("@eMail", DbType.String).Value = lvRecipients.Items.Item(i).SubItems(2).Text
									cCommand.Parameters.Add("@folderID", DbType.String).Value = tFolderID
									cCommand.ExecuteNonQuery()
								End Using
								aRemovedSTR.Append(lvRecipients.Items.Item(i).SubItems(2).Text)
								aRemovedSTR.Append(";")
								rWasMail = True
							End If
						End If
						tMessage.Append(lvRecipients.Items.Item(i).SubItems(2).Text)
						tMessage.Append(";")
					Next i

					' The count runs on the same connection inside the transaction, so it sees the
					' updates just made. It counts every active recipient stored for the folder,
					' not only the rows shown in the list.
					Using cCommand As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
						cCommand.CommandText = "SELECT COUNT(*) FROM Recipients WHERE bool = 1 AND folderID = @folderID"
						cCommand.Parameters.Add("@folderID", DbType.String).Value = tFolderID
						Using DataReader As SQLite.SQLiteDataReader = cCommand.ExecuteReader
							If DataReader.HasRows Then
								DataReader.Read()
								If Convert.ToInt32(DataReader.Item(0)) > 0 Then bFound = True
							End If
						End Using
					End Using

					' A failed lookup is swallowed and leaves objFolder as Nothing, which is then
					' treated as "not registered".
					Try
						objFolder = FTApplication.ShareLiteSession.Folders.Find(, tFolderID, StoreID)
					Catch
					End Try

					' With at least one active recipient, the folder is marked updateable and
					' added to the ShareLite session if missing, using its universal ID from the
					' database. A newly added folder has IgnoreEvents set. With no active
					' recipients, the folder is marked not updateable and any existing
					' registration is removed.
					If bFound Then
						Using cCommand As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
							cCommand.CommandText = "UPDATE GeneralINFO SET updateable = 1 WHERE folderID = @folderID"
							cCommand.Parameters.Add("@folderID", DbType.String).Value = tFolderID
							cCommand.ExecuteNonQuery()
						End Using
						If objFolder Is Nothing Then
							objFolder = FTApplication.ShareLiteSession.Folders.Add(tFolderID, StoreID, FTApplication.Database.GetUniversalIDFromDB(tFolderID))
							objFolder.IgnoreEvents = True
						End If
					Else
						Using cCommand As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
							cCommand.CommandText = "UPDATE GeneralINFO SET updateable = 0 WHERE folderID = @folderID"
							cCommand.Parameters.Add("@folderID", DbType.String).Value = tFolderID
							cCommand.ExecuteNonQuery()
						End Using
						If Not objFolder Is Nothing Then
							FTApplication.ShareLiteSession.Folders.Remove(tFolderID)
						End If
					End If
					cTransaction.Commit()
				Catch ex As Exception
					cTransaction.Rollback()
					FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
					Exit Sub
				End Try
			End Using
			' This runs only after a successful commit. The BCC holds every listed address, and
			' the text brackets the removed ones between markers followed by this user's GUID. For
			' example, removed "b;" gives ":StartOfRemoved:b;; :EndOfRemoved::" plus the GUID and
			' a closing colon.
			If rWasMail Then
				With RMRemoved
					.folderID = tFolderID
					.tBCC = tMessage.ToString
					.tText = ":StartOfRemoved:" & aRemovedSTR.ToString & "; :EndOfRemoved::" & FTApplication.Database.GetMyGUID & ":"
					.WasMail = False
				End With
				FTHelper.CreateRemovedMail(RMRemoved)
			End If
			' ItemChecked is cleared only on this success path. A rollback leaves it set, so the
			' next flush tries again.
			If bResent Then FTHelper.SendRecipients(tFolderID, False)
			ItemChecked = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	''' <summary>
	''' If the folder cannot be opened, the method exits and keeps the previous icon. Item types not
	''' listed in the Select also leave the current image unchanged.
	''' </summary>
	Private Sub LoadIcon(ByVal sEntryId As String, ByVal sStoreId As String)
		Try
			Dim oFolder As RDOFolder
			oFolder = Nothing
			Try
				oFolder = FTApplication.RDOSession.GetFolderFromID(sEntryId, sStoreId)
			Catch
			End Try
			If oFolder Is Nothing Then Exit Sub
			Select Case oFolder.DefaultItemType
				Case Is = rdoDefaultItemType.olAppointmentItem : pbIcon.Image = My.Resources.calendar
				Case Is = rdoDefaultItemType.olContactItem : pbIcon.Image = My.Resources.contacts
				Case Is = rdoDefaultItemType.olJournalItem : pbIcon.Image = My.Resources.journal
				Case Is = rdoDefaultItemType.olMailItem : pbIcon.Image = My.Resources.mail
				Case Is = rdoDefaultItemType.olPostItem : pbIcon.Image = My.Resources.notes
				Case Is = rdoDefaultItemType.olTaskItem : pbIcon.Image = My.Resources.tasks
			End Select
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	''' <summary>
	''' At this point OldNode still holds the previously selected node (captured in BeforeSelect),
	''' so pending saves go to the folder being left before the new folder's info loads.
	''' </summary>
	Private Sub FolderTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FolderTree.AfterSelect
		Try
			If m_bNeedToSave Then
				If MsgBoxResult.Yes = MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox1"), MsgBoxStyle.YesNo + MsgBoxStyle.Information, FTApplication.Title) Then
					SaveCheckBoxes(OldNode)
				End If
			End If
			' The controls are hidden and a wait heading is shown before the flush and load steps,
			' which may be slow.
			HideControls()
			lblHeading.Text = FTApplication.GetLocalizedText(Me.Name, "wait")
			If WasChanges Then ApplyChanges()
			If ItemChecked Then CheckedItem(OldNode.Name, OldNode.Tag)
			LoadFolderInfo(e.Node.Name, e.Node.Tag)
			' OldNode becomes the new node only when its folder is shareable. Otherwise it is set
			' to Nothing, and the next flush has no folder to target.
			If FTHelper.FolderShareable(e.Node.Name, e.Node.Tag) Then
				OldNode = e.Node
			Else
				OldNode = Nothing
			End If
			WasChanges = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	''' <summary>
	''' Child folders are loaded lazily. The "expanded" state key marks a node whose children were
	''' already loaded, so each node is filled only once.
	''' </summary>
	Private Sub FolderTree_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles FolderTree.BeforeExpand
		Dim iFolderCount As Short
		Dim counter As Short
		Dim oParentFolder As RDOFolder = Nothing
		Dim oFolder As RDOFolder = Nothing
		Dim aNode As TreeNode = Nothing
		Dim oUtils As MAPIUtils
		Dim iImageIndex As Integer
		Dim iRealImageIndex As Integer
		Dim aSubNode As TreeNode
		Try
			If e.Node.StateImageKey = "expanded" Then Exit Sub
			e.Node.StateImageKey = "expanded"
			Try
				oParentFolder = FTApplication.RDOSession.GetFolderFromID(e.Node.Name, e.Node.Tag)
			Catch
			End Try
			If oParentFolder Is Nothing Then Exit Sub
			oUtils = New MAPIUtils
			iFolderCount = oParentFolder.Folders.Count
			For counter = 1 To iFolderCount
				oFolder = oParentFolder.Folders.Item(counter)
				' Children for which HrGetOneProp returns True on property &H10F4000B are left out
				' of the tree.
				If Not oUtils.HrGetOneProp(oFolder.MAPIOBJECT, &H10F4000B) Then
					Try
						' Find searches the whole tree by entry ID. When nothing matches, indexing
						' the empty result throws, the exception is caught, and aNode stays
						' Nothing, so the folder is added under the expanding node.
						aNode = FolderTree.Nodes.Find(oFolder.EntryID, True)(0)
					Catch
					End Try
					If aNode Is Nothing Then
						iImageIndex = GetImageIndex(oFolder)
						aNode = e.Node.Nodes.Add(oFolder.EntryID, oFolder.Name, iImageIndex, iImageIndex)
					End If
					aNode.Tag = oFolder.StoreID
					' One placeholder grandchild is added so the node shows an expand glyph. When
					' that node is expanded later, Find locates the placeholder by entry ID, so
					' the child is not added a second time.
					If oFolder.Folders.Count > 0 Then
						Try
							If aNode.Nodes.Count = 0 Then
								iRealImageIndex = GetImageIndex(oFolder.Folders.Item(1))
								aSubNode = aNode.Nodes.Add(oFolder.Folders.Item(1).EntryID, oFolder.Folders.Item(1).Name, iRealImageIndex, iRealImageIndex)
								aNode.Tag = oFolder.Folders.Item(1).StoreID
							End If
						Catch
						End Try
					End If
					' aNode is reset on each pass. Otherwise a failed Find on the next child would
					' reuse the previous node.
					aNode = Nothing
				End If
			Next
			oUtils.Cleanup()
			oUtils = Nothing
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, "FolderTree_BeforeExpand()", "Stack = " & ex.StackTrace)
		End Try
	End Sub

	Private Sub FolderTree_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles FolderTree.BeforeSelect
		Try
			' This captures the selection before it changes, so AfterSelect can flush edits for
			' the folder being left.
			OldNode = FolderTree.SelectedNode
		Catch
		End Try
	End Sub

	Private Sub cmdUpdatesOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdatesOptions.Click
		Dim oForm As frmUpdatesOptions
		Try
			oForm = New frmUpdatesOptions
			' The options form is initialised with the selected node's entry ID (Name), its store
			' ID (Tag) and False.
			oForm.Init(FolderTree.SelectedNode.Name, FolderTree.SelectedNode.Tag, False)
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	Private Sub cboUpdateManually_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUpdateManually.SelectedIndexChanged
		m_bNeedToSave = True
	End Sub

	''' <summary>
	''' For folders not shared as a subfolder, a double-click cycles the rights text in sub-item 3:
	''' Full, then FullNoDelete, then View, then back to Full. Matching is by localized string. Text
	''' that matches none of these is left as is, but WasChanges is still set. Having no selected
	''' item throws, and the exception is caught and logged.
	''' </summary>
	Private Sub lvRecipients_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvRecipients.DoubleClick
		Dim s_Right As String
		Dim bSharedAsSubfolder As Boolean
		Try
			bSharedAsSubfolder = FTHelper.GetIfSharedAsSubfolder(FolderTree.SelectedNode.Name)
			If bSharedAsSubfolder = False Then
				s_Right = lvRecipients.SelectedItems(0).SubItems(3).Text
				If s_Right = FTApplication.GetLocalizedText("mFormSubs", "Full") Then
					lvRecipients.SelectedItems(0).SubItems(3).Text = FTApplication.GetLocalizedText("mFormSubs", "FullNoDelete")
				ElseIf s_Right = FTApplication.GetLocalizedText("mFormSubs", "FullNoDelete") Then
					lvRecipients.SelectedItems(0).SubItems(3).Text = FTApplication.GetLocalizedText("mFormSubs", "View")
				ElseIf s_Right = FTApplication.GetLocalizedText("mFormSubs", "View") Then
					lvRecipients.SelectedItems(0).SubItems(3).Text = FTApplication.GetLocalizedText("mFormSubs", "Full")
				End If
				WasChanges = True
			End If
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	Private Sub lvRecipients_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvRecipients.ItemCheck
		Try
			Dim aItem As ListViewItem
			Dim bSharedAsSubfolder As Boolean
			aItem = lvRecipients.Items.Item(e.Index)
			bSharedAsSubfolder = FTHelper.GetIfSharedAsSubfolder(FolderTree.SelectedNode.Name)
			' For folders shared as a subfolder, restoring the current value locks every checkbox.
			If bSharedAsSubfolder Then
				e.NewValue = e.CurrentValue
				Exit Sub
			End If
			aItem.Selected = True
			' Both transitions set ItemChecked so that CheckedItem runs at the next flush. Only
			' unchecking also sets WasChanges. An Indeterminate value sets neither flag.
			If e.NewValue = CheckState.Checked Then
				cmdResend.Enabled = True
				ItemChecked = True
			Else
				If e.NewValue = CheckState.Unchecked Then
					cmdResend.Enabled = False
					WasChanges = True
					ItemChecked = True
				End If
			End If
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

	Private Sub lvRecipients_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvRecipients.ItemSelectionChanged
		Try
			' Resend is enabled only for a row that is both checked and selected. Remove and
			' change-rights are enabled on every selection change, deselection included.
			If e.Item.Checked And e.IsSelected Then
				cmdResend.Enabled = True
			Else
				cmdResend.Enabled = False
			End If
			cmdRemove.Enabled = True
			cmdChangeRights.Enabled = True
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
		End Try
	End Sub

End Class
