' Lets the user choose where the folder described by the encoded path in gsPath is placed in the
' mailbox. There are four placements: a subfolder under the matching default folder, the default
' folder itself, a structure rooted at gsFullName, or a folder the user picks. Init decodes
' gsPath, builds a preview path for each placement, and marks as used any placement whose folder
' already has rows in the Recipients table. It then shows the form and pumps messages until
' bFormClosed is set. Choosing a list entry sets AcceptedType. cmdOK rewrites gsPath for that
' placement, resolves it through Receive.Set_Folder into ouMapiFolder, and re-encodes gsPath from
' that folder.
Imports System.Data.SQLite
Imports VelveVik.SecurityEdition
Imports Redemption
Imports System.ComponentModel

Public Class frmSelectFolder
	''' <summary>
	''' Resolves encoded paths to folders for the option checks and for cmdOK. The Closing handler
	''' sets it to Nothing.
	''' </summary>
	Private Receive As FTReceiveMail = New FTReceiveMail
	''' <summary>
	''' Folder type of the last path segment, taken from HumanPath in Init. Every encoded segment
	''' this form builds for the target uses it as its type.
	''' </summary>
	Private liFolderType As Short
	Public bFormClosed As Boolean
	Public ouMapiFolder As Redemption.RDOFolder = Nothing
	''' <summary>
	''' Encoded path that is both input and output. It holds "name$\$type$/$" segments, followed by
	''' a part that starts at ":EndOfPath:". The value "none" means a folder picked with cmdChange
	''' replaces it.
	''' </summary>
	Public gsPath As String
	Public gsFullName As String
	Public gsEMail As String
	Public gbOK As Boolean
	Public gbDeletedrecipients As Boolean
	Public bLink As Boolean
	''' <summary>
	''' Filled by GetDefaultFolder and read by cmdOK for the Default_Renamed placement.
	''' </summary>
	Private oDefaultFolder As Redemption.RDOFolder = Nothing
	''' <summary>
	''' Encoded segments built by GetUserStructure. cmdOK splices them into gsPath for the
	''' UserStructure placement.
	''' </summary>
	Private sStructure As String
	Private lsFolderName As String
	''' <summary>
	''' Preview text for list entry 1, saved in Init before GetDefaultFolder and GetUserStructure
	''' overwrite Text1.
	''' </summary>
	Private txtPath As String
	''' <summary>
	''' Full display path after the first segment, used as the tooltip when list entry 1 shows a
	''' shortened path.
	''' </summary>
	Private tInfoSet As String
	''' <summary>
	''' Copy of gsPath from before cmdChange replaced it with "none". Selecting any entry other than
	''' 4 restores it.
	''' </summary>
	Private FoldersType As String
	Private bSubFolderOfOtherType As Boolean
	''' <summary>
	''' First segment of the display path, trimmed. IsSharedFolder prefixes it to each preview path.
	''' </summary>
	Private Path As String
	Private bFoundInGeneralInfo As Boolean
	Private bRecTableWithRecords As Boolean
	Private AcceptedType As ShareType

	''' <summary>
	''' Each value equals the index of its lstShare entry. Index 0 is the heading entry and has no
	''' value here.
	''' </summary>
	Public Enum ShareType As Integer
		SubFolder = 1
		Default_Renamed = 2
		UserStructure = 3
		Selected = 4
	End Enum

	''' <summary>
	''' Builds the UserStructure preview in Text1 and the matching sStructure. A folder with the
	''' name of one of the seven default folders is placed directly under gsFullName. Any other
	''' folder goes under gsFullName and the default folder of its type, and sStructure then copies
	''' gsPath's segments between the first "$\$6$/$" and ":EndOfPath:".
	''' </summary>
	Private Sub GetUserStructure()
		On Error GoTo GetUserStructure_Error

		Dim naTmp() As String

		If lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar).Name Or
			lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderContacts).Name Or
			lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderJournal).Name Or
			lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderNotes).Name Or
			lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderTasks).Name Or
			lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderSentMail).Name Or
			lsFolderName = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox).Name Then
			Text1.Text = "\" & gsFullName & "\" & lsFolderName
			sStructure = gsFullName & "$\$6$/$" & lsFolderName & "$\$" & liFolderType & "$/$"
			ToolTip1.SetToolTip(Text1, Text1.Text)
		Else
			Text1.Text = "\" & gsFullName & "\" & FTApplication.RDOSession.GetDefaultFolder(liFolderType).Name & "\" & lsFolderName
			naTmp = Split(Text1.Text, "\", , CompareMethod.Binary)
			sStructure = gsFullName & "$\$6$/$"
			' "$\$6$/$" is 7 characters long, hence the +7 and -7 that take exactly the text after
			' the first marker.
			sStructure &= Mid(gsPath, InStr(gsPath, "$\$6$/$") + 7, InStr(gsPath, ":EndOfPath:") - InStr(gsPath, "$\$6$/$") - 7)
			ToolTip1.SetToolTip(Text1, Text1.Text)
		End If

		Exit Sub

GetUserStructure_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_GetUserStructure()",
						   " Line = " & Erl())
	End Sub

	''' <summary>
	''' Points oDefaultFolder at the default folder of liFolderType, or at the Sent Items default
	''' folder when the current preview mentions it, and shows its path without the store part.
	''' </summary>
	Private Sub GetDefaultFolder()
		On Error GoTo GetDefaultFolder_Error

		Dim iInStr As Short

		If InStr(txtPath, "Sent Items") <> 0 Or InStr(txtPath, "Sent Items folder") <> 0 Then
			oDefaultFolder = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderSentMail)
			' Skips the first two characters of the folder path before looking for the next "\".
			' For "\\Mailbox\Calendar" that "\" is found at 8, so Mid from 10 gives "\Calendar".
			iInStr = InStr(Mid(FTHelper.GetFolderPath(oDefaultFolder), 3), "\")
			Text1.Text = Mid(FTHelper.GetFolderPath(oDefaultFolder), iInStr + 2)
			ToolTip1.SetToolTip(Text1, Text1.Text)
		Else
			oDefaultFolder = FTApplication.RDOSession.GetDefaultFolder(liFolderType)
			iInStr = InStr(Mid(FTHelper.GetFolderPath(oDefaultFolder), 3), "\")
			Text1.Text = Mid(FTHelper.GetFolderPath(oDefaultFolder), iInStr + 2)
			ToolTip1.SetToolTip(Text1, Text1.Text)
		End If

		Exit Sub

GetDefaultFolder_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_GetDefaultFolder()",
						   " Line = " & Erl())
	End Sub

	''' <summary>
	''' The caller must set gsPath, gsFullName and gsEMail first. Init returns only once the form
	''' is closed.
	''' </summary>
	Public Sub Init()
		Dim lsCodePosition As Short
		Dim sHpath, temp As String
		Dim liPosition2 As Short, bDefault As Boolean
		Dim lTmpArray() As String
		Dim iInd As Short
		Dim lsFolderTmp As String = ""
		Dim oMapiFolder As RDOFolder = Nothing
		Dim lTmp As String = ""
		Dim oDefaultFldr As RDOFolder = Nothing

		On Error GoTo Init_Error

		Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Name, "Me.Caption")
		' HumanPath gives back the display path. Through its ByRef arguments it also sets the
		' segment count, the last folder name and the last folder type.
		temp = HumanPath(FTConverter.FolderPathDecode(gsPath, lsFolderTmp), lsCodePosition, lsFolderName, liFolderType)
		Label1.Text = gsFullName & " (" & gsEMail & ")"
		Label2.Text = FTApplication.GetLocalizedText(Name, "Label2")

		' Label3 drops the first segment. Paths of 62 characters or more keep as many trailing
		' segments as fit under 62 characters, behind "...".
		liPosition2 = InStr(temp, "\")
		sHpath = Mid(temp, liPosition2)
		If Len(Mid(temp, liPosition2)) >= 62 Then
			lTmpArray = Split(Mid(temp, liPosition2), "\")
			For iInd = 0 To UBound(lTmpArray) - 0

				' Segments are added from the end. The first one that would reach 62 characters
				' stops the loop, so the deepest folders stay visible.
				If Len("\" & lTmpArray(UBound(lTmpArray) - iInd) & lTmp) < 62 Then
					lTmp = "\" & lTmpArray(UBound(lTmpArray) - iInd) & lTmp
				Else
					Exit For
				End If
			Next

			Label3.Text = "..." & lTmp
			ToolTip1.SetToolTip(Label3, sHpath)
		Else
			Label3.Text = Mid(temp, liPosition2)
		End If

		Label4.Text = FTApplication.GetLocalizedText(Name, "Label4")
		Label5.Text = FTApplication.GetLocalizedText(Name, "Label5")

		LoadIcon(liFolderType)
		Label8.Text = (FTApplication.GetLocalizedText(Name, "Folder")) & FolderType(liFolderType)

		On Error Resume Next
		With FTApplication.RDOSession
			' Errors are ignored here, because GetDefaultFolder can fail for a type the store
			' lacks. bDefault holds only for a two-segment path whose last name matches one of the
			' seven default folders.
			bDefault = (lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderCalendar).Name Or lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderContacts).Name Or lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderJournal).Name Or lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderNotes).Name Or lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderTasks).Name Or lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderSentMail).Name Or lsFolderName = .GetDefaultFolder(rdoDefaultFolders.olFolderInbox).Name) And lsCodePosition = 2
		End With
		On Error GoTo Init_Error

		' When the folder sits directly under the first segment and is not a default folder, the
		' default folder of its type is inserted as the second segment. For example
		' "Owner\Project" becomes "Owner\Calendar\Project", and gsPath gets the same extra
		' segment.
		If bDefault = False And StrComp(Mid(temp, InStr(temp, "\") + 1, Len(lsFolderName)), lsFolderName, CompareMethod.Text) = 0 Then
			On Error Resume Next
			oDefaultFldr = FTApplication.RDOSession.GetDefaultFolder(liFolderType)
			On Error GoTo Init_Error
			If Not oDefaultFldr Is Nothing Then
				temp = Mid(temp, 1, InStr(temp, "\")) & oDefaultFldr.Name & "\" & Mid(temp, InStr(temp, "\") + 1)

				' The new segment goes right after the first "$/$". The 3-character marker
				' explains the +2 and +3.
				gsPath = Mid(gsPath, 1, InStr(gsPath, "$/$") + 2) & oDefaultFldr.Name & "$\$" & liFolderType & "$/$" & Mid(gsPath, InStr(gsPath, "$/$") + 3)
			End If
			oDefaultFldr = Nothing
		End If
		' Snapshot of the adjusted gsPath. Selecting entries 1 to 3 restores it after cmdChange
		' has replaced gsPath with "none".
		FoldersType = gsPath
		If bDefault = True Then
			' For a default folder, the preview appends a subfolder named gsFullName, a space and
			' the folder name, so "Owner\Calendar" shows as "Owner\Calendar\Owner Calendar".
			Text1.Text = "   " & temp.Substring(0, Len(temp) - Len(lsFolderName)) & lsFolderName & "\" & Trim(gsFullName) & " " & lsFolderName

			'Current row for folder
			liPosition2 = InStr(Text1.Text, "\")
			Path = Text1.Text.Substring(0, liPosition2 - 1)
			tInfoSet = Mid(Text1.Text, liPosition2)

			' This branch and the one below shorten above 65 characters but rebuild to under 62.
			' lTmp still holds any segments collected for Label3.
			If Len(Mid(Text1.Text, liPosition2)) > 65 Then
				lTmpArray = Split(Mid(Text1.Text, liPosition2), "\")
				For iInd = 0 To UBound(lTmpArray) - 0

					If Len("\" & lTmpArray(UBound(lTmpArray) - iInd) & lTmp) < 62 Then
						lTmp = "\" & lTmpArray(UBound(lTmpArray) - iInd) & lTmp
					Else
						Exit For
					End If
				Next

				Text1.Text = "..." & lTmp
			Else
				Text1.Text = Mid(Text1.Text, liPosition2)

			End If

			liPosition2 = InStr(gsPath, lsFolderName)
			' Inserts the same "<gsFullName> <folder name>" segment into gsPath before the first
			' occurrence of the folder name. The new segment takes the folder's type.
			gsPath = gsPath.Substring(0, liPosition2 - 1) & lsFolderName & "$\$" & liFolderType & "$/$" & Trim(gsFullName) & " " & Mid(gsPath, liPosition2)
		Else
			Text1.Text = "   " & temp

			liPosition2 = InStr(temp, "\")
			Path = temp.Substring(0, liPosition2 - 1)
			tInfoSet = Mid(temp, liPosition2)

			If Len(Mid(temp, liPosition2)) > 65 Then
				lTmpArray = Split(Mid(temp, liPosition2), "\")
				For iInd = 0 To UBound(lTmpArray) - 0

					If Len("\" & lTmpArray(UBound(lTmpArray) - iInd) & lTmp) < 62 Then
						lTmp = "\" & lTmpArray(UBound(lTmpArray) - iInd) & lTmp
					Else
						Exit For
					End If
				Next

				Text1.Text = "..." & lTmp
			Else
				Text1.Text = Mid(temp, liPosition2)
			End If
		End If

		' When the sub-folder target already exists with a different item type, OK stays disabled
		' for list item 1.
		oMapiFolder = Receive.Set_Folder(FTConverter.FolderPathDecode(gsPath, lsFolderTmp), True)

		If oMapiFolder Is Nothing = False Then
			If FTConverter.ItemType_To_FolderType(oMapiFolder.DefaultItemType) <> liFolderType Then
				bSubFolderOfOtherType = True
			End If
		End If

		Path = Trim(Path)

		txtPath = Text1.Text

		' The entry order must match the ShareType values. Each check in this block reads Text1
		' right after GetDefaultFolder or GetUserStructure has rewritten it.
		lstShare.Items.Clear()
		lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "lstShare.Caption"))

		If IsSharedFolder(Path & txtPath, False) = False Then
			lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optSubFolder.Caption"))
		Else
			lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optSubFolder.Caption") & FTApplication.GetLocalizedText(Name, "used"))
		End If

		GetDefaultFolder()

		If IsSharedFolder(Path & Text1.Text, False) = False Then
			lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optDefault.Caption"))
		Else
			lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optDefault.Caption") & FTApplication.GetLocalizedText(Name, "used"))
		End If

		GetUserStructure()

		If IsSharedFolder(Path & Text1.Text, False) = False Then
			lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optUserStr.Caption"))
		Else
			lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optUserStr.Caption") & FTApplication.GetLocalizedText(Name, "used"))
		End If

		lstShare.Items.Add(FTApplication.GetLocalizedText(Name, "optSelect.Caption"))

		' Setting the index raises SelectedIndexChanged. Case 0 then disables OK until the user
		' chooses a placement.
		lstShare.SelectedIndex = 0
		' Show is retried every 50 ms while it raises error 401. Any other outcome leaves the
		' loop. On Error Resume Next stays active for the rest of Init.
		Do
			On Error Resume Next
			Me.Show()
			If Err.Number = 401 Then
				'Wait a sec then add a DoEvents
				Threading.Thread.Sleep(50)
				Application.DoEvents()
				Err.Clear()
			Else
				Exit Do
			End If

		Loop Until True = False

		' Keeps Init waiting while the form runs. Closing sets this flag, whichever way the form
		' is closed.
		bFormClosed = False
		While bFormClosed = False
			Threading.Thread.Sleep(50)
			Application.DoEvents()
		End While

		oMapiFolder = Nothing

		Exit Sub

Init_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_Init()",
						   " Line = " & Erl())
	End Sub


	Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
		Dim oPickedFolder As RDOFolder = Nothing
		Dim lsFolderName As String = "", oMapiFolder As RDOFolder = Nothing

		On Error Resume Next
		' Errors from the picker are ignored and count as nothing picked. The picked folder must
		' be shareable and must have the same default item type as the default folder of
		' liFolderType.
		oPickedFolder = FTApplication.CurrentApplication.PickFolder(True, Me)
		On Error GoTo cmdChange_Click_Error
		If oPickedFolder Is Nothing Then Exit Sub
		If Not FTHelper.FolderShareable(oPickedFolder.EntryID, oPickedFolder.StoreID) Then
			MsgBox(FTApplication.GetLocalizedText(Name, "msgbox2"))
			Exit Sub
		End If

		If oPickedFolder.DefaultItemType <> FTApplication.RDOSession.GetDefaultFolder(liFolderType).DefaultItemType Then
			MsgBox(FTApplication.GetLocalizedText(Name, "msgbox1a") & " " & FolderType(liFolderType) & " " & FTApplication.GetLocalizedText(Name, "msgbox1b"))
			Exit Sub
		End If

		If Not oPickedFolder Is Nothing Then
			' The preview comes from encoding the picked folder and decoding it again.
			Text2.Text = "   " & HumanPath(FTConverter.FolderPathDecode(FTConverter.FolderPathEncode(oPickedFolder, ""), lsFolderName))
			' "none" tells cmdOK to use the picked folder itself instead of resolving gsPath.
			' FoldersType keeps the path for the other options.
			If gsPath <> "none" Then FoldersType = gsPath
			gsPath = "none"
			ouMapiFolder = oPickedFolder
			cmdOK.Enabled = True
		End If

		oMapiFolder = Nothing

		Exit Sub

cmdChange_Click_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_cmdChange_Click()",
						   " Line = " & Erl())
	End Sub

	''' <summary>
	''' Walks "name$\$type$/$" segments from left to right and joins the names with "\".
	''' psFolderName and piFolderType end up holding the last segment's values, and piDepth is
	''' increased once per segment. For "Owner$\$6$/$Cal$\$9$/$" it returns "Owner\Cal", the name
	''' "Cal", the type 9 and the depth plus 2.
	''' </summary>
	Public Function HumanPath(ByVal psString As String, Optional ByRef piDepth As Short = 0, Optional ByRef psFolderName As String = "", Optional ByRef piFolderType As Short = 0) As String
		Dim lsOutput As String = ""
		On Error GoTo HumanPath_Error

		Dim liPosition1 As Object
		Dim liPosition3 As Short

		While Len(psString) > 0
			liPosition1 = InStr(psString, "$\$")
			lsOutput = lsOutput & psString.Substring(0, liPosition1 - 1) & "\"
			psFolderName = psString.Substring(0, liPosition1 - 1)
			liPosition3 = InStr(psString, "$/$")
			' The type is the text between the two markers, converted to a number.
			piFolderType = System.Convert.ToInt32(Mid(psString, liPosition1 + 3, liPosition3 - liPosition1 - 3))
			psString = Mid(psString, liPosition3 + 3)
			piDepth = piDepth + 1
		End While

		If Len(lsOutput) = 0 Then
			Return ""
		Else
			Return lsOutput.Substring(0, Len(lsOutput) - 1)
		End If

HumanPath_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_HumanPath()",
						   " Line = " & Erl())
	End Function

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		FTApplication.Activation.LorlaRel.ShowContextHelp("ShareO.chm::/Receiving_invitation.htm")

	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim liCodePosition, liCodePosition2 As Short
		Dim lsFolderTmp As String = ""

		On Error GoTo cmdOK_Click_Error

		' AcceptedType comes from the last list selection. Each branch sets gbOK, resolves the
		' folder and sets bFormClosed, which ends the wait in Init.
		Select Case AcceptedType

			Case ShareType.Default_Renamed
				liCodePosition = InStr(gsPath, "$\$6$/$")
				' Keeps everything before the first "$\$6$/$" and from the first ":" onward. In
				' between it puts the default folder's name with its DefaultItemType as the
				' segment type.
				liCodePosition2 = InStr(gsPath, ":")
				gsPath = gsPath.Substring(0, liCodePosition - 1) & "$\$6$/$" & oDefaultFolder.Name & "$\$" & oDefaultFolder.DefaultItemType & "$/$" & Mid(gsPath, liCodePosition2)

				gbOK = True
				ouMapiFolder = Receive.Set_Folder(FTConverter.FolderPathDecode(gsPath, lsFolderTmp), False)
				gsPath = FTConverter.FolderPathEncode(ouMapiFolder, "")

				Me.Close()

				bFormClosed = True

			Case ShareType.Selected
				gbOK = True
				' When a folder was picked and gsPath is still "none", ouMapiFolder is returned as
				' is and gsPath stays "none".
				If gsPath <> "none" Or ouMapiFolder Is Nothing Then
					ouMapiFolder = Receive.Set_Folder(FTConverter.FolderPathDecode(gsPath, lsFolderTmp), False)
					gsPath = FTConverter.FolderPathEncode(ouMapiFolder, "")
				End If

				Me.Close()
				bFormClosed = True

			Case ShareType.SubFolder
				gbOK = True
				ouMapiFolder = Receive.Set_Folder(FTConverter.FolderPathDecode(gsPath, lsFolderTmp), False)
				gsPath = FTConverter.FolderPathEncode(ouMapiFolder, "")

				Me.Close()

				bFormClosed = True

			Case ShareType.UserStructure
				' Replaces everything between the first "$\$6$/$" and ":EndOfPath:" with the
				' gsFullName-rooted segments from sStructure.
				liCodePosition = InStr(gsPath, "$\$6$/$")
				liCodePosition2 = InStr(gsPath, ":EndOfPath:")
				gsPath = gsPath.Substring(0, liCodePosition - 1) & "$\$6$/$" & sStructure & Mid(gsPath, liCodePosition2)

				gbOK = True
				ouMapiFolder = Receive.Set_Folder(FTConverter.FolderPathDecode(gsPath, lsFolderTmp), False)
				gsPath = FTConverter.FolderPathEncode(ouMapiFolder, "")

				Me.Close()

				bFormClosed = True
		End Select

		Exit Sub

cmdOK_Click_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_cmdOK_Click()",
						   " Line = " & Erl())
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo cmdCancel_Click_Error

		' gbOK is left False, so the caller can tell a cancel from an accept.
		gbOK = False
		Me.Close()
		bFormClosed = True

		Exit Sub

cmdCancel_Click_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_cmdCancel_Click()",
						   " Line = " & Erl())
	End Sub

	''' <summary>
	''' Removes every space one at a time. Because the argument is ByRef, the caller's string
	''' changes too.
	''' </summary>
	Private Function SkipSpaces(ByRef psStr As String) As String
		On Error GoTo SkipSpaces_Error

		Dim liPos As Short

		liPos = InStr(psStr, " ")
		While liPos > 0
			psStr = psStr.Substring(0, liPos - 1) & Mid(psStr, liPos + 1)
			liPos = InStr(psStr, " ")
		End While

		Return psStr

SkipSpaces_Error:
		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_SkipSpaces()",
						   " Line = " & Erl())
	End Function

	''' <summary>
	''' Maps a folder type to its localized name. Any type not listed gets the "ElseFolderType"
	''' text.
	''' </summary>
	Private Function FolderType(ByRef piFolderType As Short) As String
		If piFolderType = rdoDefaultFolders.olFolderInbox Then

			FolderType = FTApplication.GetLocalizedText(Name, "FolderType")

		ElseIf piFolderType = rdoDefaultFolders.olFolderCalendar Then

			FolderType = FTApplication.GetLocalizedText(Name, "piFolderType9")

		ElseIf piFolderType = rdoDefaultFolders.olFolderContacts Then

			FolderType = FTApplication.GetLocalizedText(Name, "piFolderType10")

		ElseIf piFolderType = rdoDefaultFolders.olFolderTasks Then

			FolderType = FTApplication.GetLocalizedText(Name, "piFolderType13")


		ElseIf piFolderType = rdoDefaultFolders.olFolderJournal Then

			FolderType = FTApplication.GetLocalizedText(Name, "piFolderType11")

		ElseIf piFolderType = rdoDefaultFolders.olFolderNotes Then

			FolderType = FTApplication.GetLocalizedText(Name, "piFolderType12")

		Else

			FolderType = FTApplication.GetLocalizedText(Name, "ElseFolderType")

		End If
	End Function

	Private Sub frmSelectFolder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo frmSelectFolder_Load_Error

		Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Name, "Me.Caption")
		cmdHelp.Text = FTApplication.GetLocalizedText(Name, "cmdHelp.Caption")
		cmdChange.Text = FTApplication.GetLocalizedText(Name, "cmdChange.Caption")
		cmdCancel.Text = FTApplication.GetLocalizedText(Name, "cmdCancel.Caption")
		cmdOK.Text = FTApplication.GetLocalizedText(Name, "cmdOK.Caption")
		Label11.Text = FTApplication.GetLocalizedText(Name, "Label10.Caption3")

		FTHelper.ShowForm(Me)
		Exit Sub

' An error in any caption lookup shows this fixed message and leaves the remaining captions unset.
frmSelectFolder_Load_Error:
		MsgBox("Can't find string file")
	End Sub

	''' <summary>
	''' After this runs Receive is Nothing, so no path can be resolved once the form is closing, and
	''' bFormClosed ends the wait in Init.
	''' </summary>
	Private Sub frmSelectFolder_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Receive = Nothing
		bFormClosed = True
	End Sub

	Private Sub lstShare_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstShare.SelectedIndexChanged
		On Error GoTo lstShare_Click_Error

		' Leaving entry 4 brings back the encoded path, so cmdOK's rewrites work on a real path
		' again. ouMapiFolder keeps any folder that was picked.
		If lstShare.SelectedIndex <> 4 And gsPath = "none" Then gsPath = FoldersType
		Select Case lstShare.SelectedIndex

			Case 0
				cmdOK.Enabled = False
				cmdChange.Visible = False
				Text2.Visible = False
				Text1.Visible = False
				Label6.Text = FTApplication.GetLocalizedText(Name, "Label6.Caption1")
				img1.Visible = True
				img2.Visible = True
				arrow1.Visible = True
				arrow2.Visible = False
				Label9.Visible = False
				Label10.Visible = False
				Label11.Visible = False

			Case 1
				cmdOK.Enabled = Not bSubFolderOfOtherType
				Label11.Visible = False
				cmdChange.Visible = False
				Label9.Text = FTApplication.GetLocalizedText(Name, "Label9.Caption")
				Label10.Text = FTApplication.GetLocalizedText(Name, "Label10.Caption2")
				Text2.Visible = False
				AcceptedType = ShareType.SubFolder
				' Cases 2 and 3 overwrite Text1, so the saved subfolder preview is put back here.
				Text1.Text = txtPath
				ToolTip1.SetToolTip(Text1, tInfoSet)
				Label6.Text = FTApplication.GetLocalizedText(Name, "Label6.Caption2a") & FTApplication.GetLocalizedText(Name, "Label6.Caption2b") & FTApplication.GetLocalizedText(Name, "Label6.Caption2c")
				Text1.Visible = True
				img1.Visible = False
				img2.Visible = False
				arrow1.Visible = False
				arrow2.Visible = True
				Label9.Visible = True
				Label10.Visible = True

			Case 2
				cmdOK.Enabled = True
				cmdChange.Visible = False
				Text2.Visible = False
				AcceptedType = ShareType.Default_Renamed
				' Refreshes oDefaultFolder, which cmdOK uses for this placement.
				GetDefaultFolder()
				Label6.Text = FTApplication.GetLocalizedText(Name, "Label6.Caption3a") & FTApplication.GetLocalizedText(Name, "Label6.Caption3b")
				Text1.Visible = True
				img1.Visible = False
				img2.Visible = False
				arrow1.Visible = False
				arrow2.Visible = True
				Label9.Visible = False
				Label10.Visible = False
				Label11.Visible = True

			Case 3
				cmdOK.Enabled = True
				cmdChange.Visible = False
				Text2.Visible = False
				AcceptedType = ShareType.UserStructure
				' Refreshes sStructure, which cmdOK splices into gsPath.
				GetUserStructure()
				Label6.Text = FTApplication.GetLocalizedText(Name, "Label6.Caption4")
				Text1.Visible = True
				img1.Visible = False
				img2.Visible = False
				arrow1.Visible = False
				arrow2.Visible = True
				Label9.Visible = False
				Label10.Visible = False
				Label11.Visible = False

			Case 4
				' OK stays disabled until cmdChange accepts a folder.
				cmdOK.Enabled = False
				cmdChange.Visible = True
				Text2.Visible = True
				Label6.Text = FTApplication.GetLocalizedText(Name, "Label6.Caption5")
				AcceptedType = ShareType.Selected
				Text1.Visible = False
				img1.Visible = False
				img2.Visible = False
				arrow1.Visible = False
				arrow2.Visible = True
				Label9.Visible = False
				Label10.Visible = False
				Label11.Visible = False

		End Select
		Exit Sub

lstShare_Click_Error:


		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_lstShare_Click()",
						   " Line = " & Erl())
	End Sub

	''' <summary>
	''' Shows the icon for the folder type. Types not listed fall back to the mail icon.
	''' </summary>
	Private Function LoadIcon(ByRef FolderType As Short)
		On Error GoTo LoadIcon_Error

		Select Case FolderType
			Case rdoDefaultFolders.olFolderInbox
				FolderIcon.Image = My.Resources.mail

			Case rdoDefaultFolders.olFolderCalendar
				FolderIcon.Image = My.Resources.calendar

			Case rdoDefaultFolders.olFolderContacts
				FolderIcon.Image = My.Resources.contacts

			Case rdoDefaultFolders.olFolderJournal
				FolderIcon.Image = My.Resources.journal

			Case rdoDefaultFolders.olFolderNotes
				FolderIcon.Image = My.Resources.notes

			Case rdoDefaultFolders.olFolderTasks
				FolderIcon.Image = My.Resources.tasks

			Case Else
				FolderIcon.Image = My.Resources.mail
		End Select

LoadIcon_Exit:
		Exit Function


LoadIcon_Error:


		FTErrorLogger.Log(Err, Err.Description, "frmSelectFolder_LoadIcon()",
						   " Line = " & Erl())
	End Function

	''' <summary>
	''' Returns True when the folder named by a display path such as "Owner\Calendar\Sub" already
	''' has rows in Recipients. A path without "\" or a folder that cannot be resolved gives False,
	''' and errors are ignored throughout.
	''' </summary>
	Private Function IsSharedFolder(ByVal sPath As Object, ByVal DefaultDir As Boolean) As Boolean
		Dim lCounter As Short
		Dim txtTmpArr() As String
		Dim liCount As Short
		Dim oFolder As Redemption.RDOFolder = Nothing

		On Error Resume Next

		liCount = InStr(sPath, "\")

		If liCount = 0 Then Exit Function

		txtTmpArr = Split(sPath, "\")
		liCount = UBound(txtTmpArr)
		' Only the ByVal parameter is reassigned; the txtPath field is untouched.
		sPath = ""
		If DefaultDir Then
			For lCounter = 0 To liCount

				If lCounter = liCount Then
					sPath = sPath & txtTmpArr(lCounter) & "$\$" & liFolderType & "$/$"
				Else
					sPath = sPath & txtTmpArr(lCounter) & "$\$6$/$"
				End If
			Next
		Else
			' With DefaultDir False, the last two names take liFolderType and the earlier ones
			' take 6. "Owner\Calendar\Sub" becomes "Owner$\$6$/$Calendar$\$T$/$Sub$\$T$/$", where
			' T is liFolderType. With only two names the loop is skipped, lCounter stays 0, and
			' both names take T.
			For lCounter = 0 To liCount - 2
				sPath = sPath & txtTmpArr(lCounter) & "$\$6$/$"
			Next
			sPath = sPath & txtTmpArr(lCounter) & "$\$" & liFolderType & "$/$" & txtTmpArr(lCounter + 1) & "$\$" & liFolderType & "$/$"
		End If

		oFolder = Me.Receive.Set_Folder(sPath, True)
		If oFolder Is Nothing Then Exit Function

		' Any Recipients row whose folderID equals the resolved folder's EntryID counts as shared.
		Using cmd As SQLiteCommand = New SQLiteCommand(FTApplication.Database.Connection)
			cmd.CommandText = "SELECT * FROM Recipients WHERE folderID = @folderID"
			cmd.Parameters.Add("@folderID", DbType.String).Value = oFolder.EntryID

			Using rs As SQLiteDataReader = cmd.ExecuteReader()
				If rs.HasRows Then
					IsSharedFolder = True
					Exit Function
				End If
			End Using
		End Using
		IsSharedFolder = False
	End Function

End Class 'frmSelectFolder
