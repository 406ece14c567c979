' Shows a filterable list of logged item additions, changes and deletions read from the
' application's SQLite log tables, and opens a logged item on double-click. Init must run first:
' it fills the folder, contact, action and period filters and performs the first load, with
' m_bIgnoreAllEvents set so the combo changes it makes do not trigger loads. After that, each
' filter combo and the debounced search box call LoadList. LoadList asks GetSql to turn the
' current combo selections, or Init's arguments, into AND clauses, then adds the search condition
' and the remembered sort, then fills lstLogs. m_cFolderList, built in Init, lets the item-type
' handler check whether the chosen folder holds that kind of item.
Option Strict Off
Option Explicit On
Imports Redemption
Partial Public Class frmUpdatesLog
	Inherits System.Windows.Forms.Form

	Private Enum SortType
		noSort = 0
		itemType = 1
		folderName = 2
		Action = 3
		modifier = 4
		Date_Renamed = 5
	End Enum

	''' <summary>
	''' Localized display text for the stored "[me]" modifier marker; rows, the contact combo and
	''' search terms swap between the two forms.
	''' </summary>
	Dim m_sMe As String

	''' <summary>
	''' Localized action labels, used both as cmbAction entries and as the action column text of
	''' each row.
	''' </summary>
	Dim m_textAdd As String
	Dim m_textChange As String
	Dim m_textDelete As String

	''' <summary>
	''' Placeholder text shown in txtSearch while it holds no real search; the timer skips searching
	''' when the box still equals it.
	''' </summary>
	Dim m_sDefaultSearchText As String
	''' <summary>
	''' Last ORDER BY clause passed to LoadList, reused by later loads that pass no sort, so Init's
	''' initial order survives filter changes.
	''' </summary>
	Dim m_sSortString As String

	''' <summary>
	''' Row count above which LoadList drives the progress bar; smaller results skip the per-row
	''' updates.
	''' </summary>
	Private Const itemCountForProgressBar As Short = 1000
	Private Const VisibleColumns As Short = 5

	''' <summary>
	''' FTFolder entries keyed by EntryID, built in Init from the updateable folders; stays Nothing
	''' when none exist, which makes CheckItemAndFolderTypes return Nothing.
	''' </summary>
	Private m_cFolderList As Collection
	''' <summary>
	''' True while Init populates controls, so that setting SelectedIndex does not start a LoadList
	''' from the change handlers.
	''' </summary>
	Dim m_bIgnoreAllEvents As Boolean

	''' <summary>
	''' Turns the tagged info text of a log row into tooltip text: each opening tag becomes a
	''' localized label and each closing tag is removed. For example
	''' "&lt;DueDate&gt;x&lt;/DueDate&gt;" becomes the localized due label followed directly by "x".
	''' Matching ignores case; empty input or any failure yields "".
	''' </summary>
	Private Function GetToolTipText(ByVal infoText As String) As String
		Try
			If Len(infoText) = 0 Then
				GetToolTipText = ""
				Exit Function
			End If

			Dim strToolTip As String = infoText

			strToolTip = Replace(strToolTip, "<StartDate>", FTApplication.GetLocalizedText(Me.Name, "constStart"), 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "</StartDate>", "", 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "<allday>", ", " & FTApplication.GetLocalizedText(Me.Name, "constAllDay"), 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "<duration>", ", " & FTApplication.GetLocalizedText(Me.Name, "constDuration"), 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "</duration>", "", 1, -1, CompareMethod.Text)

			strToolTip = Replace(strToolTip, "<SentDate>", FTApplication.GetLocalizedText(Me.Name, "constSent"), 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "</SentDate>", "", 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "<receivedDate>", FTApplication.GetLocalizedText(Me.Name, "constReceived"), 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "</receivedDate>", "", 1, -1, CompareMethod.Text)

			strToolTip = Replace(strToolTip, "<DueDate>", FTApplication.GetLocalizedText(Me.Name, "constDue"), 1, -1, CompareMethod.Text)
			strToolTip = Replace(strToolTip, "</DueDate>", "", 1, -1, CompareMethod.Text)

			GetToolTipText = strToolTip
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			GetToolTipText = ""
		End Try
	End Function

	''' <summary>
	''' Extracts the text between the first "&gt;" and the first "&lt;/" and returns it in
	''' parentheses for appending to the subject. Example:
	''' "&lt;StartDate&gt;10:00&lt;/StartDate&gt;" gives startCutIndex 11+1=12 and length 17-12=5,
	''' so "10:00" and the result " (10:00)". With an "&lt;allday&gt;" tag the localized all-day
	''' text is appended inside the parentheses.
	''' </summary>
	Private Function GetSubjectTipText(ByVal infoText As String) As String
		Dim strReturn As String = ""
		Dim startCutIndex As Short
		Dim length As Short
		Try
			If Len(infoText) = 0 Then
				GetSubjectTipText = ""
				Exit Function
			End If

			startCutIndex = InStr(1, infoText, ">") + 1
			length = InStr(1, infoText, "</") - startCutIndex

			' No "</", or "</" before the first ">", makes length zero or negative, so no subject
			' tip is shown.
			If startCutIndex < 1 Or length <= 0 Then
				GetSubjectTipText = ""
				Exit Function
			End If

			strReturn = Mid(infoText, startCutIndex, length)

			If Len(strReturn) = 0 Then
				GetSubjectTipText = ""
				Exit Function
			End If

			If InStr(1, infoText, "<allday>", CompareMethod.Text) Then
				strReturn = strReturn & ", " & FTApplication.GetLocalizedText(Me.Name, "constAllDay")
			End If

			If Len(strReturn) = 0 Then
				GetSubjectTipText = ""
				Exit Function
			End If
			strReturn = " (" & strReturn & ")"

			GetSubjectTipText = strReturn
			Exit Function
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			GetSubjectTipText = ""
		End Try
	End Function

	Private Sub cmbAction_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAction.SelectedIndexChanged
		' Each handler has its own static guard so it cannot re-enter while its LoadList runs; the
		' Catch clears it so a failed load does not block later changes.
		Static stopSubFire As Boolean
		Try
			If stopSubFire Or m_bIgnoreAllEvents Then Exit Sub
			stopSubFire = True
			LoadList()
			stopSubFire = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			stopSubFire = False
			Exit Sub
		End Try
	End Sub

	Private Sub cmbContact_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbContact.SelectedIndexChanged
		Static stopSubFire As Boolean
		Try
			If stopSubFire Or m_bIgnoreAllEvents Then Exit Sub
			stopSubFire = True
			LoadList()
			stopSubFire = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			stopSubFire = False
			Exit Sub
		End Try
	End Sub

	Private Sub cmbFolder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFolder.SelectedIndexChanged
		Static stopSubFire As Boolean
		Try
			If stopSubFire Or m_bIgnoreAllEvents Then Exit Sub
			stopSubFire = True
			LoadList()
			stopSubFire = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			stopSubFire = False
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Besides reloading, this handler resets the folder filter to "show all" when the chosen
	''' folder does not hold the chosen item type. A Nothing result from CheckItemAndFolderTypes
	''' counts as no match here.
	''' </summary>
	Private Sub cmbItemType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbItemType.SelectedIndexChanged
		Static stopSubFire As Boolean
		Try
			If stopSubFire Or m_bIgnoreAllEvents Then Exit Sub
			stopSubFire = True
			' The folder check runs before LoadList so that GetSql reads the updated folder combo.
			' Index 0 of the combo is "show all", so the types are counted from 1.
			If Not CheckItemAndFolderTypes(cmbItemType.SelectedIndex - 1, cmbFolder.SelectedIndex) Then
				cmbFolder.SelectedIndex = 0
			End If
			LoadList()
			stopSubFire = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			stopSubFire = False
			Exit Sub
		End Try
	End Sub

	Private Sub cmbPeriod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPeriod.SelectedIndexChanged
		Static stopSubFire As Boolean
		Try
			If stopSubFire Or m_bIgnoreAllEvents Then Exit Sub
			stopSubFire = True
			LoadList()
			stopSubFire = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			stopSubFire = False
			Exit Sub
		End Try
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub


	''' <summary>
	''' FTHelper.ShowForm receives the form on load; filling the controls is left to Init.
	''' </summary>
	Private Sub frmUpdatesLog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
			FTHelper.ShowForm(Me)
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Fills every caption, combo list and column header from localized text, and records the
	''' localized strings the rest of the form compares against. The combo entry orders matter:
	''' GetSql selects its SQL by the index of each entry, and CheckItemAndFolderTypes by the
	''' item-type index minus one.
	''' </summary>
	Private Sub LoadTexts()
		Try

			Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Me")
			Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
			' All six labels get the same fixed OLE color.
			Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(&HA65E28)
			Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2")
			Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(&HA65E28)
			Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")
			Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(&HA65E28)
			Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4")
			Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(&HA65E28)
			Label5.Text = FTApplication.GetLocalizedText(Me.Name, "Label5")
			Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(&HA65E28)
			Label6.Text = FTApplication.GetLocalizedText(Me.Name, "Label6")
			Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(&HA65E28)

			' Showing the placeholder here pairs with txtSearch.Tag 0, which marks the box as
			' holding no real search.
			m_sDefaultSearchText = FTApplication.GetLocalizedText(Me.Name, "txtSearch")
			txtSearch.Text = m_sDefaultSearchText

			frameProgressBar.Text = FTApplication.GetLocalizedText(Me.Name, "progress")

			cmbItemType.Items.Clear()
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "showall"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeAppointment"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeContact"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeTask"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeJournal"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeNote"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeMail"))
			cmbItemType.Items.Add(FTApplication.GetLocalizedText(Me.Name, "itemTypeOther"))
			cmbItemType.SelectedIndex = 0
            ' The item-type filter stays visible only when the application title equals this exact
            ' value; while hidden it stays at index 0, so GetSql falls back to the itemType
            ' argument.
            If FTApplication.Title <> "ShareO" Then
                cmbItemType.Visible = False
            End If

			cmbAction.Items.Clear()
			m_textAdd = FTApplication.GetLocalizedText(Me.Name, "actAdd")
			m_textChange = FTApplication.GetLocalizedText(Me.Name, "actChange")
			m_textDelete = FTApplication.GetLocalizedText(Me.Name, "actDelete")
			cmbAction.Items.Add(FTApplication.GetLocalizedText(Me.Name, "showall"))
			cmbAction.Items.Add(m_textAdd)
			cmbAction.Items.Add(m_textChange)
			cmbAction.Items.Add(m_textDelete)
			cmbAction.SelectedIndex = 0

			cmbPeriod.Items.Clear()
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "showall"))
			' Period entries 1 to 12 map in order to the cutoff cases in GetSql, from one day back
			' to one year back.
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod1"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod2"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod3"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod4"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod5"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod6"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod7"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod8"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod9"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod10"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod11"))
			cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "datePeriod12"))
			cmbPeriod.SelectedIndex = 0

			cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
			cmdClose.Text = FTApplication.GetLocalizedText(Me.Name, "cmdClose")

			' Header order matches the order in which LoadList adds each row's text and subitems:
			' subject, folder, action, modifier, sent date, modification date.
			lstLogs.Columns.Item(0).Text = FTApplication.GetLocalizedText(Me.Name, "ColumnHeaders1")
			lstLogs.Columns.Item(1).Text = FTApplication.GetLocalizedText(Me.Name, "ColumnHeaders2")
			lstLogs.Columns.Item(2).Text = FTApplication.GetLocalizedText(Me.Name, "ColumnHeaders3")
			lstLogs.Columns.Item(3).Text = FTApplication.GetLocalizedText(Me.Name, "ColumnHeaders4")
			lstLogs.Columns.Item(4).Text = FTApplication.GetLocalizedText(Me.Name, "ColumnHeaders5")
			lstLogs.Columns.Item(5).Text = FTApplication.GetLocalizedText(Me.Name, "ColumnHeaders6")

			m_sMe = FTApplication.GetLocalizedText(Me.Name, "constMe")
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Releases the folder list when the form closes; errors during teardown are ignored.
	''' </summary>
	Private Sub frmUpdatesLog_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		On Error Resume Next

		m_cFolderList = Nothing

	End Sub

	''' <summary>
	''' Runs 500 ms after the last keystroke. Disabling the timer first makes it fire once per
	''' pause, and the placeholder check avoids searching for the placeholder text itself.
	''' </summary>
	Private Sub timerSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerSearch.Tick
		Static stopSubFire As Boolean
		Try
			If stopSubFire Then Exit Sub
			timerSearch.Enabled = False
			If StrComp(txtSearch.Text, m_sDefaultSearchText, CompareMethod.Text) = 0 Then Exit Sub
			stopSubFire = True
			' The typed text goes in as SearchSQL with all other arguments left at their defaults,
			' so the filters are read from the combos.
			LoadList(, , , , , txtSearch.Text)
			stopSubFire = False
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			stopSubFire = False
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' On the first click after the placeholder was shown (Tag 0), clears the box and sets Tag to 1
	''' so later clicks keep the typed text.
	''' </summary>
	Private Sub txtSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Click
		Try
			If CDbl(txtSearch.Tag) = 0 Then
				txtSearch.Text = ""
				txtSearch.Tag = 1
			End If
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Restarts the search timer on every key release, so typing a word triggers one load instead
	''' of one per character.
	''' </summary>
	Private Sub txtSearch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Try
			timerSearch.Enabled = False
			timerSearch.Interval = 500
			timerSearch.Enabled = True
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Leaving an empty box restores the placeholder and Tag 0, so LoadList stops applying a text
	''' search on later filter changes.
	''' </summary>
	Private Sub txtSearch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Leave
		Try
			If Len(txtSearch.Text) = 0 Then
				txtSearch.Text = m_sDefaultSearchText
				txtSearch.Tag = 0
			End If
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Entry point that fills the filters and shows the form with an initial load, optionally
	''' preset to an item type class, folder name, action number, modifier name and period index.
	''' When logging is off, the user is asked to enable it; declining exits before anything is
	''' loaded or shown.
	''' </summary>
	Public Sub Init(Optional ByVal itemType As String = "", Optional ByVal folderName As String = "", Optional ByVal Action As Short = 0, Optional ByVal modifier As String = "", Optional ByVal updateFilterIndex As Integer = -1)
		Dim i As Short
		Dim realItemType As Short

		Dim rdoFolder As RDOFolder = Nothing
		Dim currentFolder As FTFolder

		Try

			If Not FTApplication.LogUpdates Then
				Dim msgResult As MsgBoxResult
				msgResult = CType(MessageBox.Show(FTApplication.GetLocalizedText(Me.Name, "infoMsg"), FTApplication.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk), MsgBoxResult)
				If msgResult = MsgBoxResult.Yes Then
					FTApplication.LogUpdates = True
					' The choice is persisted as the string "1" under LogUpdates in the default
					' registry path.
					FTApplication.Registry.SetValue(FTApplication.RegistryPathDefault, "LogUpdates", 1, Microsoft.Win32.RegistryValueKind.String)
				Else
					Exit Sub
				End If
			End If

            ' Events stay ignored from here until after the first LoadList, because LoadTexts,
            ' this method and GetSql all set SelectedIndex on combos.
            m_bIgnoreAllEvents = True
            LoadTexts()

            cmbFolder.Items.Add(FTApplication.GetLocalizedText(Me.Name, "showall"))
			Using dbCom As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
				' Resolves each updateable folder ID from the database to a live folder; IDs that
				' fail to resolve are skipped because the exception is swallowed and rdoFolder
				' stays Nothing.
				dbCom.CommandText = "SELECT folderID FROM GeneralINFO WHERE updateable = 1"
				Using dbReader As SQLite.SQLiteDataReader = dbCom.ExecuteReader
					If dbReader.HasRows Then
						m_cFolderList = New Collection
						Do While dbReader.Read
							Try
								rdoFolder = FTApplication.RDOSession.GetFolderFromID(dbReader.Item(0).ToString)
							Catch
							End Try

							If Not rdoFolder Is Nothing Then
								If Not IsFolderNameInList(rdoFolder.Name) Then
									lstFolders.Items.Add(rdoFolder.Name)

									currentFolder = New FTFolder
									currentFolder.Name = rdoFolder.Name
									currentFolder.EntryID = rdoFolder.EntryID
									' The EntryID is the collection key, so Contains prevents a
									' duplicate-key error when two rows resolve to the same
									' folder.
									If Not m_cFolderList.Contains(currentFolder.EntryID) Then
										m_cFolderList.Add(currentFolder, currentFolder.EntryID)
									End If
									currentFolder = Nothing
								End If
								' Clearing rdoFolder after each use ensures that a later failed
								' lookup is not mistaken for this folder.
								rdoFolder = Nothing
							End If
						Loop
					End If
				End Using
			End Using

            ' Folder names are copied after the "show all" entry, so combo index j holds
            ' lstFolders item j-1.
            If lstFolders.Items.Count > 0 Then
                For i = 0 To lstFolders.Items.Count - 1
                    cmbFolder.Items.Add(lstFolders.Items(i).ToString)
                Next
                cmbFolder.SelectedIndex = 0
            End If

            cmbContact.Items.Add(FTApplication.GetLocalizedText(Me.Name, "showall"))
            Using dbCom As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                dbCom.CommandText = "SELECT DISTINCT fullName FROM LogModifiers ORDER BY fullName"
                Using dbReader As SQLite.SQLiteDataReader = dbCom.ExecuteReader
                    If dbReader.HasRows Then
                        Do While dbReader.Read
                            ' The stored "[me]" marker is displayed as the localized m_sMe; GetSql
                            ' and LoadList convert it back when filtering.
                            If StrComp(dbReader.Item("fullName").ToString, "[me]", CompareMethod.Text) <> 0 Then
                                cmbContact.Items.Add(dbReader.Item("fullName").ToString)
                            Else
                                cmbContact.Items.Add(m_sMe)
                            End If
                        Loop
                    End If
                    cmbContact.SelectedIndex = 0
                End Using
            End Using

			' -1 means no item-type preset; GetSql only applies the itemType argument when it is
			' above -1.
			If Len(itemType) <> 0 Then realItemType = FTHelper.GetItemIndexByClass(itemType) Else realItemType = -1

			' With no period given, index 8 is used, which GetSql turns into a cutoff one month
			' before now.
			If updateFilterIndex = -1 Then updateFilterIndex = 8
			cmbPeriod.SelectedIndex = updateFilterIndex

            Me.Show()
            ' The first load passes the presets and the initial sort, newest sent date first;
            ' LoadList stores that sort in m_sSortString for later loads.
            LoadList(realItemType, folderName, Action, modifier, updateFilterIndex, "", " ORDER BY e.sentDate DESC")
			m_bIgnoreAllEvents = False

		Catch ex As Exception
			' Clearing the flag in the Catch keeps the filters working even when setup fails
			' partway.
			m_bIgnoreAllEvents = False
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Maps a logged action to an image key and its localized label through the two ByRef outputs;
	''' any other action value leaves both outputs as they were.
	''' </summary>
	Private Sub GetActionImageTag(ByVal Action As FTDatabase.ItemActions, ByRef tag_Renamed As String, ByRef text_Renamed As String, ByVal textAdd As String, ByVal textChange As String, ByVal textDelete As String)
		Try
			Select Case Action
				Case FTDatabase.ItemActions.ItemAdded
					tag_Renamed = "add"
					text_Renamed = textAdd
				Case FTDatabase.ItemActions.ItemChanged
					tag_Renamed = "change"
					text_Renamed = textChange
				Case FTDatabase.ItemActions.ItemDeleted
					tag_Renamed = "delete"
					text_Renamed = textDelete
			End Select
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Maps a stored item type number to an image key; unknown types get the mail image. Used both
	''' for the item and for its folder's type.
	''' </summary>
	Private Function GetImageTag(ByVal index As Short) As String
		Try
			Select Case index
				Case FTDatabase.ItemTypes.Mail : GetImageTag = "olMail"
				Case FTDatabase.ItemTypes.Appointment : GetImageTag = "olAppointment"
				Case FTDatabase.ItemTypes.Contact : GetImageTag = "olContact"
				Case FTDatabase.ItemTypes.Task : GetImageTag = "olTask"
				Case FTDatabase.ItemTypes.Journal : GetImageTag = "olJournal"
				Case FTDatabase.ItemTypes.Note : GetImageTag = "olNote"
				Case FTDatabase.ItemTypes.DistList : GetImageTag = "olDistribution"
				Case Else : GetImageTag = "olMail"
			End Select
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			GetImageTag = ""
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Rebuilds lstLogs from the database. The WHERE clause joins entries to folders by folder and
	''' store IDs and to modifiers; GetSql's AND fragment, an optional LIKE search and the sort
	''' clause are appended in that order, and the sort must stay last.
	''' </summary>
	Private Sub LoadList(Optional ByVal itemType As Short = -1, Optional ByVal folderName As String = "", Optional ByVal Action As Short = 0, Optional ByVal modifier As String = "", Optional ByVal updateFilterIndex As Integer = 0, Optional ByVal SearchSQL As String = "", Optional ByVal SortSQL As String = "")
		Dim progressCounter As Integer
		Dim lvItem As ListViewItem
		Dim SubItem As ListViewItem.ListViewSubItem

		Dim objItem As DataRow

		Dim totalItems As Integer
		Dim infoText As String = ""
		Dim tipText As String = ""
		Dim tag_Renamed As String = ""

		Try
			frameProgressBar.Visible = True
			loadProgressBar.Value = 0
			' Refresh paints the progress frame before the blocking query and fill begin.
			Me.Refresh()

			' Placeholder entries are deleted before querying, so the result normally holds none
			' of them.
			CleanTrash()

			Dim sql As String = GetSql(itemType, folderName, Action, modifier, updateFilterIndex)


			Using dbTable As New DataTable
                Using dbCom As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                    If Len(sql) = 0 Then
                        dbCom.CommandText = "SELECT * FROM LogEntries e, LogFolders f, LogModifiers m WHERE e.folderId = f.folderId AND e.storeId = f.storeId AND e.modifierId = m.modifierId"
                    Else
                        dbCom.CommandText = "SELECT * FROM LogEntries e, LogFolders f, LogModifiers m WHERE e.folderId = f.folderId AND e.storeId = f.storeId AND e.modifierId = m.modifierId " & sql
                    End If

                    ' SearchSQL from the timer takes precedence; otherwise a real search (Tag 1,
                    ' non-empty text) is reapplied, so combo changes keep the current search.
                    ' Example: "abc" becomes the parameter "%abc%" and matches subject, folder
                    ' name or modifier containing it.
                    If Len(SearchSQL) Then
                        dbCom.CommandText &= " AND (e.subject LIKE @SearchSQL OR f.name LIKE @SearchSQL OR m.fullName LIKE @fullName)"
                        dbCom.Parameters.Add("@SearchSQL", DbType.String).Value = "%" & SearchSQL & "%"
                        ' Searching for the localized "me" text matches the stored "[me]" marker
                        ' in the modifier column.
                        dbCom.Parameters.Add("@fullName", DbType.String).Value = "%" & IIf(StrComp(SearchSQL, m_sMe, CompareMethod.Text) = 0, "[me]", SearchSQL) & "%"
                    Else
                        If (CDbl(txtSearch.Tag) = 1 And Len(txtSearch.Text) <> 0) Then
                            SearchSQL = txtSearch.Text.Trim
                            dbCom.CommandText &= " AND (e.subject LIKE @SearchSQL OR f.name LIKE @SearchSQL OR m.fullName LIKE @fullName)"
                            dbCom.Parameters.Add("@SearchSQL", DbType.String).Value = "%" & SearchSQL & "%"
                            dbCom.Parameters.Add("@fullName", DbType.String).Value = "%" & IIf(StrComp(SearchSQL, m_sMe, CompareMethod.Text) = 0, "[me]", SearchSQL) & "%"
                        End If
                    End If


                    ' An empty SortSQL reuses the remembered clause; a given one replaces it for
                    ' this and later loads.
                    If Len(SortSQL) = 0 Then
                        If Len(m_sSortString) Then dbCom.CommandText &= m_sSortString
                    Else
                        m_sSortString = SortSQL
                        dbCom.CommandText &= m_sSortString
                    End If


                    ' The old rows are cleared before filling, so an empty result leaves an empty
                    ' list.
                    lstLogs.Items.Clear()
                    Using cmdReader As New SQLite.SQLiteDataAdapter(dbCom)
                        cmdReader.Fill(dbTable)
                    End Using
                End Using

				If dbTable.Rows.Count = 0 Then
					frameProgressBar.Visible = False
					Exit Sub
				End If

				totalItems = dbTable.Rows.Count
				' The progress bar runs only for large results; for 1000 rows or fewer it stays at
				' 0 while visible.
				If totalItems > itemCountForProgressBar Then
					progressCounter = 0
					loadProgressBar.Minimum = 0
					loadProgressBar.Maximum = totalItems
				End If
				For Each objItem In dbTable.Rows
					' Rows still holding the placeholder subject are skipped, in addition to the
					' CleanTrash delete.
					If StrComp("<{notset}>", objItem("subject").ToString, CompareMethod.Text) <> 0 Then
						Try
							infoText = ""
							infoText = objItem("info").ToString
						Catch
						End Try

						With lstLogs
							lvItem = .Items.Add(objItem("subject").ToString)
							lvItem.ImageKey = GetImageTag(CShort(objItem("itemType").ToString))
							' The item ID in the Tag is what the double-click handler looks up to
							' open the item.
							lvItem.Tag = objItem("itemId").ToString

							If Len(infoText) > 0 Then
								lvItem.ToolTipText = GetToolTipText(infoText)
								lvItem.Text = lvItem.Text & GetSubjectTipText(infoText)
							End If

							SubItem = lvItem.SubItems.Add(objItem("name").ToString)
							' The folder cell carries the folder type's image key in its Tag and
							' the folder path in its Name.
							SubItem.Tag = GetImageTag(CShort(objItem("folderType").ToString))
							SubItem.Name = objItem("path").ToString

							GetActionImageTag(CInt(objItem("action").ToString), tag_Renamed, tipText, m_textAdd, m_textChange, m_textDelete)
							SubItem = lvItem.SubItems.Add(tipText)
							SubItem.Tag = tag_Renamed

							' The modifier cell shows m_sMe for the "[me]" marker and the stored
							' full name otherwise.
							If StrComp(objItem("fullName").ToString, "[me]", CompareMethod.Text) <> 0 Then
								SubItem = lvItem.SubItems.Add(objItem("fullName").ToString)
								SubItem.Name = objItem("fullName").ToString
							Else
								lvItem.SubItems.Add(m_sMe)
							End If

							' Both stored dates are parsed and shown in the current culture's
							' default date-time format.
							lvItem.SubItems.Add(Date.Parse(objItem("sentDate")).ToString)
							lvItem.SubItems.Add(Date.Parse(objItem("modificationDate")).ToString)

							If totalItems > itemCountForProgressBar Then
								progressCounter = progressCounter + 1
								loadProgressBar.Value = progressCounter
							End If
						End With
					End If
				Next
			End Using

			frameProgressBar.Visible = False
		Catch ex As Exception
			frameProgressBar.Visible = False
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Builds a SQL fragment of " AND ..." conditions, one per active filter. For each filter, a
	''' combo selection above 0 wins over the matching argument, and an argument used instead also
	''' moves the combo to match, so the controls reflect Init's presets. The updateFilterIndex
	''' argument is not read; the period comes from cmbPeriod alone.
	''' </summary>
	Private Function GetSql(Optional ByVal itemType As Short = -1, Optional ByVal folderName As String = "", Optional ByVal Action As Short = 0, Optional ByVal modifier As String = "", Optional ByVal updateFilterIndex As Integer = 0) As String
		Dim j As Short
		Dim sRet As String = ""
		Dim currentDate As Date

		Try

			If cmbItemType.SelectedIndex > 0 Then
				Select Case cmbItemType.SelectedIndex
					Case 1 : sRet = " AND itemType = " & FTDatabase.ItemTypes.Appointment
					' The contact entry also covers distribution lists; entry 7 covers any type
					' number above DistList.
					Case 2 : sRet = " AND (itemType = " & FTDatabase.ItemTypes.Contact & " OR itemType = " & FTDatabase.ItemTypes.DistList & ")"
					Case 3 : sRet = " AND itemType = " & FTDatabase.ItemTypes.Task
					Case 4 : sRet = " AND itemType = " & FTDatabase.ItemTypes.Journal
					Case 5 : sRet = " AND itemType = " & FTDatabase.ItemTypes.Note
					Case 6 : sRet = " AND itemType = " & FTDatabase.ItemTypes.Mail
					Case 7 : sRet = " AND itemType > " & FTDatabase.ItemTypes.DistList
				End Select
			ElseIf itemType > -1 Then
				' GetItemControlIndexByType maps the stored type back to its combo entry.
				cmbItemType.SelectedIndex = GetItemControlIndexByType(itemType)
				sRet = " AND e.itemType = " & itemType
			End If

			If cmbFolder.SelectedIndex > 0 Then
				' Doubling single quotes keeps names valid SQL literals, e.g. Bob's becomes
				' 'Bob''s'.
				sRet = sRet & " AND f.name = '" & Replace(cmbFolder.Text, "'", "''") & "'"
			ElseIf Len(folderName) Then
				For j = 0 To cmbFolder.Items.Count - 1
					If StrComp(cmbFolder.Items(j).ToString, folderName, CompareMethod.Text) = 0 Then
						cmbFolder.SelectedIndex = j
						' Setting j to the item count ends the loop at the first case-insensitive
						' name match.
						j = cmbFolder.Items.Count
					End If
				Next
				sRet = sRet & " AND f.name = '" & Replace(folderName, "'", "''") & "'"
			End If

			If cmbAction.SelectedIndex > 0 Then
				' The combo order add, change, delete is compared directly as the stored action
				' number 1, 2 or 3.
				sRet = sRet & " AND e.action = " & cmbAction.SelectedIndex
			ElseIf Action > 0 Then
				sRet = sRet & " AND e.action = " & Action
			End If

			If cmbContact.SelectedIndex > 0 Then
				' The localized "me" entry is turned back into the stored "[me]" marker before
				' comparison.
				sRet = sRet & " AND m.fullName = '" & Replace(CStr(IIf(StrComp(cmbContact.Text, m_sMe, CompareMethod.Text) = 0, "[me]", cmbContact.Text)), "'", "''") & "'"
			ElseIf Len(modifier) Then
				sRet = sRet & " AND m.fullName = '" & Replace(modifier, "'", "''") & "'"
			End If

			If cmbPeriod.SelectedIndex > 0 Then
				Select Case cmbPeriod.SelectedIndex
					Case 1 : currentDate = DateAdd(DateInterval.Day, -1, Now)  'one day
					Case 2 : currentDate = DateAdd(DateInterval.Day, -2, Now)  'two days
					Case 3 : currentDate = DateAdd(DateInterval.Day, -3, Now)  'three days
					Case 4 : currentDate = DateAdd(DateInterval.Day, -5, Now)  'five days
					Case 5 : currentDate = DateAdd(DateInterval.WeekOfYear, -1, Now) 'one week
					Case 6 : currentDate = DateAdd(DateInterval.WeekOfYear, -2, Now) 'two weeks
					Case 7 : currentDate = DateAdd(DateInterval.WeekOfYear, -3, Now) 'three weeks
					Case 8 : currentDate = DateAdd(DateInterval.Month, -1, Now) 'one month
					Case 9 : currentDate = DateAdd(DateInterval.Month, -2, Now) 'two months
					Case 10 : currentDate = DateAdd(DateInterval.Month, -3, Now) 'three months
					Case 11 : currentDate = DateAdd(DateInterval.Month, -6, Now) 'six months
					Case 12 : currentDate = DateAdd(DateInterval.Year, -1, Now) 'one year
				End Select
				' Example: period entry 5 sets the cutoff one week before now, and only entries
				' sent after it are kept; both sides go through SQLite's datetime() so the text
				' form is compared as a date.
				sRet = sRet & " AND datetime(e.sentDate) > datetime('" & currentDate.ToString("yyyy-MM-dd HH:mm:ss") & "')"
			End If

			GetSql = sRet
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			GetSql = ""
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Permanently removes log entries whose subject is the placeholder; runs on every list load.
	''' </summary>
	Private Sub CleanTrash()
		Using dbCom As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
			dbCom.CommandText = "DELETE FROM LogEntries WHERE subject = '<{notset}>'"
			dbCom.ExecuteNonQuery()
		End Using
	End Sub

	''' <summary>
	''' Returns True when the selected folder holds the item type ItemIndex (0 appointments to 5
	''' mail), else Nothing. Returns Nothing when either index is negative or Init built no folder
	''' list.
	''' </summary>
	Private Function CheckItemAndFolderTypes(ByVal ItemIndex As Integer, ByVal folderIndex As Integer)

		' For each stored folder, re-resolves it by EntryID, and for the one named like the folder
		' combo (ignoring case), tests its default message class for the type's substring. Journal
		' also accepts "IPM.Activity"; mail accepts "IPM.Mail", "IPM.Post" or "IPM.Note", while
		' notes need "IPM.StickyNote". An index of 6, the combo's "other" entry, matches no case.
		Dim rdoFolder As RDOFolder = Nothing

		Dim bTypeMatches As Boolean

		Dim str As String
		Dim counter As Integer
		Dim i As Integer
		Dim currentFolder As FTFolder

		Try
			If (folderIndex < 0) Then Return Nothing
			If (ItemIndex < 0) Then Return Nothing
			If (m_cFolderList Is Nothing) Then Return Nothing

			counter = m_cFolderList.Count
			For i = 1 To counter
				currentFolder = CType(m_cFolderList.Item(i), FTFolder)
				Try
					rdoFolder = FTApplication.RDOSession.GetFolderFromID(currentFolder.EntryID)
				Catch
				End Try
				If Not rdoFolder Is Nothing Then
					If StrComp(rdoFolder.Name, cmbFolder.Text, CompareMethod.Text) = 0 Then
						str = rdoFolder.DefaultMessageClass

						Select Case ItemIndex
							Case 0
								If InStr(1, str, "IPM.Appointment", CompareMethod.Text) <> 0 Then
									bTypeMatches = True
								End If
							Case 1
								If InStr(1, str, "IPM.Contact", CompareMethod.Text) <> 0 Then
									bTypeMatches = True
								End If
							Case 2
								If InStr(1, str, "IPM.Task", CompareMethod.Text) <> 0 Then
									bTypeMatches = True
								End If
							Case 3
								If (InStr(1, str, "IPM.Journal", CompareMethod.Text) <> 0) Or (InStr(1, str, "IPM.Activity", CompareMethod.Text) <> 0) Then
									bTypeMatches = True
								End If
							Case 4
								If InStr(1, str, "IPM.StickyNote", CompareMethod.Text) <> 0 Then
									bTypeMatches = True
								End If
							Case 5
								If (InStr(1, str, "IPM.Mail", CompareMethod.Text) <> 0) Or (InStr(1, str, "IPM.Post", CompareMethod.Text) <> 0) Or (InStr(1, str, "IPM.Note", CompareMethod.Text) <> 0) Then
									bTypeMatches = True
								End If
						End Select

					End If
				End If
				currentFolder = Nothing
				' Clearing rdoFolder each pass keeps a failed lookup from reusing the previous
				' folder.
				rdoFolder = Nothing

				If bTypeMatches Then
					CheckItemAndFolderTypes = True
					Exit Function
				End If
			Next i
			Return Nothing

		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Inverse of GetSql's item-type cases: returns the combo entry for a stored type number.
	''' DistList and unknown types map to 0, "show all".
	''' </summary>
	Private Function GetItemControlIndexByType(ByVal itemType As Short) As Short
		Try
			Select Case itemType
				Case FTDatabase.ItemTypes.Mail : Return 6
				Case FTDatabase.ItemTypes.Appointment : Return 1
				Case FTDatabase.ItemTypes.Contact : Return 2
				Case FTDatabase.ItemTypes.Task : Return 3
				Case FTDatabase.ItemTypes.Journal : Return 4
				Case FTDatabase.ItemTypes.Note : Return 5
				Case Else : Return 0
			End Select
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Case-insensitive scan of the folder combo's current entries; returns False when none match.
	''' </summary>
	Private Function IsFolderNameInList(ByVal folderName As String) As Boolean
		Dim counter As Short
		Dim i As Short
		Try
			counter = cmbFolder.Items.Count

			For i = 0 To counter - 1
				If StrComp(cmbFolder.Items(i).ToString, folderName, CompareMethod.Text) = 0 Then
					IsFolderNameInList = True
					Exit Function
				End If
			Next
		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Sorts the rows already shown, client side, without reloading or changing m_sSortString, so
	''' the next reload returns to the SQL order.
	''' </summary>
	Private Sub lstLogs_ColumnClick(ByVal sender As Object, _
						   ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
						   Handles lstLogs.ColumnClick
		' Each column has its own static flag, all False at first, so the first click on a column
		' calls SortByColumn with False and each later click flips the argument.
		Static increaseItemType As Boolean
		Static increaseFolderName As Boolean
		Static increaseAction As Boolean
		Static increaseModifier As Boolean
		Static increaseDate As Boolean
		Static increaseSubject As Boolean

		Try
			Dim sortString As String = ""

			Select Case e.Column
				Case 0
					If increaseSubject Then
						lstLogs.SortByColumn(0, True)
						increaseSubject = False
					Else
						lstLogs.SortByColumn(0, False)
						increaseSubject = True
					End If
				Case 1
					If increaseFolderName Then
						lstLogs.SortByColumn(1, True)
						increaseFolderName = False
					Else
						lstLogs.SortByColumn(1, False)
						increaseFolderName = True
					End If
				Case 2
					If increaseAction Then
						lstLogs.SortByColumn(2, True)
						increaseAction = False
					Else
						lstLogs.SortByColumn(2, False)
						increaseAction = True
					End If
				Case 3
					If increaseModifier Then
						lstLogs.SortByColumn(3, True)
						increaseModifier = False
					Else
						lstLogs.SortByColumn(3, False)
						increaseModifier = True
					End If
				Case 4
					If increaseDate Then
						lstLogs.SortByColumn(4, True)
						increaseDate = False
					Else
						lstLogs.SortByColumn(4, False)
						increaseDate = True
					End If
				Case 5
					If increaseItemType Then
						lstLogs.SortByColumn(5, True)
						increaseItemType = False
					Else
						lstLogs.SortByColumn(5, False)
						increaseItemType = True
					End If
			End Select

		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Opens the logged item of the selected row by looking up the item ID in its Tag through the
	''' RDO session.
	''' </summary>
	Private Sub lstLogs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLogs.DoubleClick

		Dim lvItem As System.Windows.Forms.ListViewItem
		Dim entryId As String
		Dim objItem As Object = Nothing

		lvItem = Nothing


		Try
			Try
				' With no selection, Item(0) throws; the swallowed exception leaves lvItem Nothing
				' and the handler exits.
				lvItem = Me.lstLogs.SelectedItems.Item(0)
			Catch
			End Try
			If lvItem Is Nothing Then Exit Sub

			Try
				entryId = CStr(lvItem.Tag)
                ' An ID that no longer resolves leaves objItem Nothing, so nothing opens.
                objItem = FTApplication.RDOSession.GetMessageFromID(entryId)
			Catch
			End Try

			' Display is called late bound, which Option Strict Off permits on an Object.
			If Not objItem Is Nothing Then objItem.Display()


		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			Exit Sub
		End Try
	End Sub

End Class
