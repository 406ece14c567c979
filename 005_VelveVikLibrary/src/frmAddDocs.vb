' A dialog for copying files from disk into a mail-type Outlook folder through Redemption. Init
' stores a folder entry ID and shows the form, and Load turns that ID into the target folder held
' in oFolder. Browse can replace that folder, and Add fills lvFiles with file names, their
' directories and icons keyed by extension. OK walks the list, copies each file into oFolder, then
' sets each new item's subject and saves it while a progress form runs. Cancel, Browse and OK all
' share oFolder.
Imports System.IO
Imports Redemption
Imports JaldaRel.Licensing
Imports JaldaRel.Utils

Public Class frmAddDocs
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Target folder, set by Load or Browse and read by cmdOK. When it is Nothing, Load disables
	''' adding and OK returns at once.
	''' </summary>
	Dim oFolder As RDOFolder = Nothing
	''' <summary>
	''' Set by Init before Show, so Load can resolve it; Browse reads it again when it reruns Load.
	''' </summary>
	Dim sEntryId As String
	Dim txtDir As String
	''' <summary>
	''' Created on first use and kept across adds. Its keys are file extensions, so two .pdf files
	''' share one icon.
	''' </summary>
	Dim imageList As ImageList
	
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		Try
			Dim opfFiles As New OpenFileDialog
			
			With opfFiles
				.FileName = ""
				.InitialDirectory = FTApplication.Registry.GetValue(FTApplication.RegistryPath, "MyDir", "")
				.Filter = "All Files *.*|*.*"
				.Multiselect = True
				.ShowDialog()
			End With
			
			Dim cF As String
			For Each cF In opfFiles.FileNames
				' FileName was preset to "", which leaves a single blank entry in FileNames when
				' the dialog is dismissed; it is skipped here.
				If cF.Length = 0 Then Continue For
				
				If imageList Is Nothing Then
					imageList = New ImageList()
				End If
				
				Dim fInfo As New FileInfo(cF)
				If fInfo.Exists Then
					' The icon is extracted only for an extension not yet seen, and the Using
					' block disposes the Icon once it has been copied to a bitmap.
					If imageList.Images.ContainsKey(fInfo.Extension) = False Then
						Using fIcon As Drawing.Icon = Drawing.Icon.ExtractAssociatedIcon(fInfo.FullName)
							imageList.Images.Add(fInfo.Extension, fIcon.ToBitmap)
						End Using
					End If
					lvFiles.SmallImageList = imageList
					
					' The image key is the extension added above. Subitem 1 holds the directory,
					' which cmdOK joins back to the name with "\".
					Dim objLI As ListViewItem = lvFiles.Items.Add(fInfo.Name, fInfo.Extension)
					objLI.SubItems.Add(fInfo.Directory.FullName)
				End If
			Next
			
			If (lvFiles.Items.Count > 0) Then
				' Nothing here disables OK; only cmdRemove does that, once the list empties.
				cmdOK.Enabled = True
			End If
		Catch Err As Exception
			FTErrorLogger.Log(Nothing, Err.Message, Err.StackTrace, "")
		End Try
	End Sub
	
	Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
lPickFolder: 
		On Error Resume Next
		' A failed pick is swallowed and leaves oFolder Nothing, which is handled like a cancelled
		' pick.
		oFolder = FTApplication.CurrentApplication.PickFolder(True, Me)
		On Error GoTo lClearError
		If oFolder Is Nothing Then
			' Rerunning Load restores the folder from sEntryId and resets the control states.
			frmAddDocs_Load(Me, New System.EventArgs())
			Exit Sub
		End If
		If oFolder.DefaultItemType = rdoItemType.olMailItem Then
			txtPath.Text = oFolder.FolderPath
			cmdAdd.Enabled = True
			lvFiles.Enabled = True
			lvFiles.BackColor = SystemColors.Window
			cmdRemove.Enabled = False
			cmdAdd.Enabled = True
			lvFiles.Enabled = True
			lvFiles.BackColor = SystemColors.Window
			Exit Sub
		End If
		' A non-mail folder is refused. The user is told, oFolder is cleared and the picker opens
		' again, so the loop ends only on a mail folder or no pick.
		MsgBox(FTApplication.GetLocalizedText((Me.Name), "msgbox1a"), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, FTApplication.GetLocalizedText((Me.Name), "msgbox1b"))
		'UPGRADE_NOTE: Object oFolder may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oFolder = Nothing
		GoTo lPickFolder
lClearError: 
		FTErrorLogger.Log(Err, Err.Description, "frmAddDocs_cmdBrowse()", " Line = " & Erl())
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		
		On Error Resume Next
		'UPGRADE_NOTE: Object oFolder may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oFolder = Nothing
		Me.Close()
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		
		On Error Resume Next
		FTApplication.Activation.LorlaRel.ShowContextHelp("Adding_Documents_and_Files.htm")
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim rdoShared As RDOFolder = Nothing
		Dim frmProgress As frmProgressBar = Nothing
		
		Try
			Dim intCount As Short = CShort(lvFiles.Items.Count)
			If intCount = 0 Then
				'do nothing
				Exit Sub
			Else
				' With no target folder, the click does nothing and the form stays open.
				If oFolder Is Nothing Then Exit Sub
				
				' The form is hidden instead of closed, so the list and oFolder stay readable
				' during the copy loop.
				Me.Hide()
				frmProgress = New frmProgressBar()
				frmProgress.Show()
				
				With frmProgress
					.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText((Me.Name), "frmProgressBar.Caption")
					.ProgressBar.Minimum = 0
					.ProgressBar.Maximum = intCount
				End With
				
				rdoShared = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderDrafts)
				Dim i2 As Short
				For i2 = 0 To intCount - 1
					' For example, directory "C:\Docs" and name "a.pdf" give "C:\Docs\a.pdf".
					Dim sPath As String = lvFiles.Items.Item(i2).SubItems.Item(1).Text & "\" & lvFiles.Items.Item(i2).Text
					
					If frmProgress.IsCanceled Then
						GoTo lEXIT
					End If
					
					frmProgress.Label1.Text = FTApplication.GetLocalizedText((Me.Name), "frmProgressBar.Label1a") & " " & (i2 + 1) & " " & FTApplication.GetLocalizedText((Me.Name), "frmProgressBar.Label1b") & " " & intCount & " " & FTApplication.GetLocalizedText((Me.Name), "frmProgressBar.Label1c")
					frmProgress.Label2.Text = lvFiles.Items.Item(i2).Text
					
					Dim sSplitPath() As String = Split(sPath, "\")
					' UBound - 1 picks the parent directory's name: "C:\Docs\a.pdf" splits into
					' C:, Docs and a.pdf, so "Docs" is shown.
					frmProgress.Label3.Text = FTApplication.GetLocalizedText((Me.Name), "frmProgressBar.Label3a") & " '" & sSplitPath(UBound(sSplitPath) - 1) & "' " & FTApplication.GetLocalizedText((Me.Name), "frmProgressBar.Label3b") & " '" & oFolder.Name & "'"
					
					frmProgress.Refresh()
					
					'attach file
					Dim rdoItem As Object
					rdoItem = FTApplication.CurrentApplication.CopyFileToOutlook(sPath, oFolder)
					
					' A file that could not be copied gets no subject and does not advance the
					' bar; the loop goes on to the next file.
					If rdoItem Is Nothing Then
						Continue For
					End If
					
					' rdoItem is late-bound Object, so these members are resolved at run time.
					With rdoItem
						.Subject = lvFiles.Items.Item(i2).Text
						' The item is marked read before Save, so the copied file does not show as
						' unread.
						.UnRead = False
						.Save()
					End With
					
					frmProgress.ProgressBar.Value = i2
					frmProgress.Refresh()
					
					' Cancel is checked both before and after each file, so at most one more file
					' is copied after the user cancels.
					If frmProgress.IsCanceled Then
						GoTo lEXIT
					End If
				Next i2
				
				oFolder = Nothing
				
				frmProgress.Close()
				Me.Close()
				Return
lEXIT: 
				frmProgress.Close()
				Me.Close()
				Return
			End If
		Catch ex As Exception
			' Any failure in the loop logs the error, closes the progress form if it is showing
			' and closes this form. Items already saved stay in the folder.
			FTErrorLogger.Log(Err, Err.Description, "frmAddDocs_cmdOK_Click()", " Line = " & Erl())
			'Clean up before error handling
			If Not frmProgress Is Nothing Then
				If frmProgress.Visible Then
					frmProgress.Close()
				End If
			End If
			Me.Close()
		End Try
		
	End Sub
	
	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		
		On Error Resume Next
		'Item removing with fix and add docs
		Dim objLi As ListViewItem
		For Each objLi In lvFiles.SelectedItems
			objLi.Remove()
		Next objLi
		If lvFiles.Items.Count = 0 Then
			cmdOK.Enabled = False
		End If
	End Sub
	
	Public Sub Init(ByVal sFolderID As String)
		' The ID must be stored before Show, because Show raises Load, which reads sEntryId.
		sEntryId = sFolderID
		Me.Show()
	End Sub
	
	Private Sub frmAddDocs_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim rdoFolder As RDOFolder = Nothing
		
		' Failures while setting captions jump to lClearError, which reports a missing string
		' file.
		On Error GoTo lClearError
		'translate identifiers to the Form
		Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText((Me.Name), "Me.Caption")
		Me.Frame1.Text = FTApplication.GetLocalizedText((Me.Name), "Frame1.Caption")
		cmdBrowse.Text = FTApplication.GetLocalizedText((Me.Name), "cmdBrowse.Caption")
		Me.Frame2.Text = FTApplication.GetLocalizedText((Me.Name), "Frame2.Caption")
		cmdAdd.Text = FTApplication.GetLocalizedText((Me.Name), "cmdAdd.Caption")
		cmdRemove.Text = FTApplication.GetLocalizedText((Me.Name), "cmdRemove.Caption")
		cmdHelp.Text = FTApplication.GetLocalizedText((Me.Name), "cmdHelp.Caption")
		cmdOK.Text = FTApplication.GetLocalizedText((Me.Name), "cmdOK.Caption")
		cmdCancel.Text = FTApplication.GetLocalizedText((Me.Name), "cmdCancel.Caption")
		lvFiles.Columns.Item(0).Text = FTApplication.GetLocalizedText((Me.Name), "lvFiles.ColumnHeaders.item(1).Text")
		lvFiles.Columns.Item(1).Text = FTApplication.GetLocalizedText((Me.Name), "lvFiles.ColumnHeaders.item(2).Text")
		
		On Error GoTo lErr
		rdoFolder = FTApplication.RDOSession.GetFolderFromID(sEntryId)
		' A mail folder is used as is. Any other folder falls back to a subfolder of the Inbox
		' whose name comes from localized text.
		If rdoFolder.DefaultItemType = rdoItemType.olMailItem Then
			oFolder = rdoFolder
		Else
			On Error Resume Next
			oFolder = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox).Folders.Item(FTApplication.GetLocalizedText("clsFixAdd", "Shared"))
		End If
		' In the fallback path, Resume Next is still active, so a missing subfolder leaves oFolder
		' Nothing and the check below disables adding.
		txtPath.Text = oFolder.FolderPath
		On Error GoTo lErr
		If oFolder Is Nothing Then
			cmdAdd.Enabled = False
			lvFiles.Enabled = False
			lvFiles.BackColor = SystemColors.Control
			cmdOK.Enabled = False
		Else
			cmdAdd.Enabled = True
			lvFiles.Enabled = True
			lvFiles.BackColor = SystemColors.Window
		End If
		
		FTHelper.ShowForm(Me)
		Exit Sub
lClearError: 
		FTErrorLogger.Log(Err, Err.Description, "frmAddDocs_Form_Load()", " No string file, Line = " & Erl())
		Exit Sub
lErr: 
		FTErrorLogger.Log(Err, Err.Description, "frmAddDocs_Form_Load()", " Line = " & Erl())
	End Sub
	
	Private Sub lvFiles_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvFiles.ItemSelectionChanged
		Try
			If lvFiles.Items.Count > 0 Then
				' Selecting an item scrolls it into view and enables Remove.
				e.Item.EnsureVisible()
				cmdRemove.Enabled = True
			Else
				cmdRemove.Enabled = False
			End If
		Catch Err As Exception
			FTErrorLogger.Log(Nothing, Err.Message, Err.StackTrace, "")
		End Try
	End Sub
End Class
