' Runs a step-by-step wizard that shares a mail-store folder, opened through the Redemption RDO
' objects, with chosen users, or resends its items to them. Init resolves the folder and checks
' that it can be shared. It then loads the images, texts, icon, path and option checkboxes and
' calls LoadStep, which shows the tab, buttons and title for the current m_iStep. Step 4 starts
' the actual share or resend through the sharing session, and step 5 only offers Finish. Filter
' choices, the folder and the loaded flag live in Shared fields, so they are kept across instances
' until the closing handler resets some of them.
#Region "Imports"
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Xml.XPath
Imports System.Security
Imports System.Security.AccessControl
Imports Redemption
#End Region

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "Local Variables"

    ''' <summary>
    ''' Set to True only after Init has shown the form, and cleared in the closing handler, so it
    ''' reflects whether a wizard instance is currently open.
    ''' </summary>
    Private Shared m_WizardLoaded As Boolean

    ' For Share/Resend filters
    Private Shared m_bFilter As Boolean
    ''' <summary>
    ''' Filter state handed to FTHelper.AskToFilter. Only m_bFilter, m_colSenders and
    ''' m_colCategories among these are reset on close, so the other values carry over to the next
    ''' wizard opened in the same process.
    ''' </summary>
    Private Shared m_bFilterByModified As Boolean
    Private Shared m_dtChangedFrom As Date
    Private Shared m_dtInFuture As Date

    Private Shared m_bFilterByStatus As Boolean
    Private Shared m_bCompleted As Boolean
    Private Shared m_bNotStarted As Boolean
    Private Shared m_bInProgress As Boolean
    Private Shared m_bDeferred As Boolean
    Private Shared m_bOnlyFuture As Boolean

    Private Shared m_bFilterBySenders As Boolean
    Private Shared m_bFilterByCategories As Boolean
    Private Shared m_bInclude As Boolean

    Private Shared m_bDoNotSendAtt As Boolean

    ''' <summary>
    ''' Copied into m_bFilter by cmdFilters_Click once the filter dialog returns.
    ''' </summary>
    Private Shared m_bResend As Boolean

    Private Shared m_colSenders As List(Of CRecipient)
    Private Shared m_colCategories As List(Of FTCategory)

    ''' <summary>
    ''' Folder the wizard works on. Set by Init or ChangeFolder, read by nearly every step, and set
    ''' to Nothing on close.
    ''' </summary>
    Private Shared m_oFolder As RDOFolder
#End Region

#Region "Controls"
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Applies only to appointment folders: a private/personal choice hides and clears the
    ''' blank-appointment option, and unticking it restores that option as checked and visible. This
    ''' matches the defaults LoadCheckBoxes sets (private unchecked, blank checked).
    ''' </summary>
    Private Sub chkPrivatePersonal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrivatePersonal.CheckStateChanged
        Try
            If m_oFolder.DefaultItemType <> rdoItemType.olAppointmentItem Then Exit Sub
            If chkPrivatePersonal.CheckState = System.Windows.Forms.CheckState.Checked Then
                chkBlankApp.CheckState = System.Windows.Forms.CheckState.Unchecked
                chkBlankApp.Visible = False
                chkBlankApp.Enabled = False
            Else
                chkBlankApp.CheckState = System.Windows.Forms.CheckState.Checked
                chkBlankApp.Visible = True
                chkBlankApp.Enabled = True
            End If
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the address book and appends each picked person to lvUsers as name, SMTP address and a
    ''' "0" status column. Next is enabled only when at least one row exists.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim bEnableNext As Boolean
        Dim i As Short
        Dim j As Short
        Dim iMaxCount As Short
        Dim oRecips As RDORecipients
        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim bAdd As Boolean
        Try
            oRecips = Nothing
            ' This code is done to avoid the Cancel exception
            Try
                ' Cancelling the address-book dialog raises an exception. The empty Catch turns
                ' that into oRecips = Nothing, and the next line exits.
                oRecips = FTApplication.RDOSession.AddressBook.ShowAddressBook(, FTApplication.GetLocalizedText(Me.Name, "oRecip.Title"), , True, 1, FTApplication.GetLocalizedText(Me.Name, "oRecip.toLabel"))
            Catch
            End Try
            If oRecips Is Nothing Then Exit Sub

            iMaxCount = oRecips.Count
            ' The RDO recipient collection is 1-based. Names are compared after DoubleApostrophe
            ' and without regard to case, against every row including those added earlier in this
            ' loop. Picking "Ann" twice, or picking someone already listed, adds only one row.
            For i = 1 To iMaxCount
                bAdd = True
                For j = 0 To lvUsers.Items.Count - 1
                    If StrComp(FTHelper.DoubleApostrophe(oRecips.Item(i).AddressEntry.Name, False), lvUsers.Items(j).Text, CompareMethod.Text) = 0 Then
                        bAdd = False
                        Exit For
                    End If
                Next j
                If bAdd = True Then
                    ' Distribution lists, private or global, are skipped even when their name is
                    ' new, so only individual recipients are listed.
                    If ((oRecips.Item(i).DisplayType = rdoDisplayType.olPrivateDistList) Or (oRecips.Item(i).DisplayType = rdoDisplayType.olDistList)) Then Continue For ' We don't add the group.
                    ' Image index 1 is the contacts icon in the list Init builds (calendar 0,
                    ' contacts 1, journal 2, mail 3, notes 4, tasks 5).
                    lvItem = lvUsers.Items.Add(FTHelper.DoubleApostrophe(oRecips.Item(i).AddressEntry.Name, False), 1)
                    lvItem.SubItems.Add(FTHelper.DoubleApostrophe(oRecips.Item(i).AddressEntry.SMTPAddress, True))
                    lvItem.SubItems.Add("0")
                End If
            Next i
            lvUsers.Refresh()

            bEnableNext = lvUsers.Items.Count > 0
            cmdNext.Enabled = bEnableNext

        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdFilters_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFilters.Click
        Try
            ' Hands the folder, its item type and all Shared filter fields to the filter dialog.
            ' The True/False flags near the end are passed as they stand.
            FTHelper.AskToFilter(m_oFolder, m_bResend, m_oFolder.DefaultItemType, m_bFilterByModified, m_dtChangedFrom, m_bFilterByStatus, m_bCompleted, m_bNotStarted, m_bInProgress, m_bDeferred, m_bOnlyFuture, m_bFilterBySenders, m_colSenders, m_bFilterByCategories, m_bInclude, m_colCategories, m_bDoNotSendAtt, False, m_dtInFuture, True)
            m_bFilter = m_bResend
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the first selected row. With no selection, SelectedItems(0) throws and the empty
    ''' Catch leaves the list and Next unchanged.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Try
            If lvUsers.Items.Contains(lvUsers.SelectedItems(0)) Then
                lvUsers.Items.Remove(lvUsers.SelectedItems(0))
            End If
            ' A folder that is already shared may proceed with an empty list, and step 1 then
            ' treats that as removing every user.
            cmdNext.Enabled = ((lvUsers.Items.Count > 0) Or m_bSharedFolder)
        Catch
        End Try
    End Sub

    Private Sub frmWizard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            filterHandler = New frmWizard
            FTHelper.ShowForm(Me)
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' When the user closes the form outside step 0 and not through code, asks for confirmation.
    ''' Answering No cancels the close. Answering Yes during step 4 also cancels the running resend.
    ''' </summary>
    Private Sub frmWizard_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not m_bClosingFromCode And m_iStep <> 0 Then
                If MsgBox(FTApplication.GetLocalizedText(Me.Name, "CancelMsgBox"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, FTApplication.Title) = MsgBoxResult.Yes Then
                    If m_iStep = 4 Then
                        ' Need to cancel resend
                        FTApplication.ShareLiteSession.CancelResend()
                    End If
                Else
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            End If
            ' Clears the Shared state so the next wizard starts without a folder, subfolder queue,
            ' progress bar or sender/category filters from this one.
            FTApplication.CurrentApplication.ClearIgnoreUpdateLogs()
            Me.ManageWizardProgressBar = Nothing
            m_WizardLoaded = False
            m_bOnTop = False
            m_bFilter = False
            m_oFolder = Nothing
            cSubFolders = Nothing
            m_colSenders = Nothing
            m_colCategories = Nothing
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Lets the user pick another folder. Picker errors are swallowed and treated as no choice. A
    ''' folder that cannot be shared shows a message and keeps the current one. A shareable folder
    ''' goes through Init, which redoes the whole setup, and Init in turn calls back here when its
    ''' folder cannot be shared.
    ''' </summary>
    Private Sub ChangeFolder(Optional ByVal bAltTab As Boolean = False)
        Try
            Dim newFolder As RDOFolder = Nothing
            Dim rootFolder As RDOFolder = Nothing
            Try
                newFolder = FTApplication.CurrentApplication.PickFolder(bAltTab, Me)
            Catch
            End Try
            If Not newFolder Is Nothing Then
                ' Check if this folder is shared or receivd as we can't have this for now
                If Not FTHelper.FolderShareable(newFolder.EntryID, newFolder.StoreID) Then
                    MsgBox(FTApplication.GetLocalizedText(Me.Name, "CantShare"), vbInformation)
                Else
                    m_oFolder = newFolder
                    Init(m_oFolder.EntryID, m_oFolder.StoreID)
                End If
            End If
            newFolder = Nothing
            rootFolder = Nothing
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the visible tab, the button states and the window title for m_iStep (0 to 5). Steps 3
    ''' and 4 also start work, and step 1 may close or reload the wizard.
    ''' </summary>
    Private Sub LoadStep()
        Try
            Select Case m_iStep
                Case 0
                    TabControl1.SelectTab(0)
                    tLink.Visible = True
                    cmdCancel.Visible = True
                    cmdCancel.Enabled = True
                    cmdBack.Visible = True
                    cmdBack.Enabled = False
                    cmdNext.Visible = True
                    cmdNext.Enabled = (lvUsers.Items.Count > 0)
                    cmdFinish.Visible = False
                    cmdFinish.Enabled = False
                    Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step0")

                Case 1
                    ' An already-shared folder whose user list was emptied is unshared from
                    ' everyone. If that succeeds, the form closes with m_bClosingFromCode set, so
                    ' no cancel prompt appears. If it fails, Init reloads the folder and resets
                    ' the wizard to step 0.
                    If m_bSharedFolder And lvUsers.Items.Count = 0 Then
                        If RemoveAllUsers(m_oFolder.EntryID, True) Then
                            m_bClosingFromCode = True
                            Me.Close()
                        Else
                            Init(m_oFolder.EntryID, m_oFolder.StoreID)
                        End If
                    Else
                        TabControl1.SelectTab(1)
                        tLink.Visible = False
                        cmdBack.Visible = True
                        cmdBack.Enabled = True
                        cmdNext.Visible = True
                        cmdNext.Enabled = True
                        cmdCancel.Visible = True
                        cmdCancel.Enabled = True
                        cmdFinish.Visible = False
                        cmdFinish.Enabled = False
                        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step1")
                    End If


                Case 2
                    TabControl1.SelectTab(2)
                    tLink.Visible = False
                    cmdBack.Visible = True
                    cmdBack.Enabled = True
                    cmdNext.Visible = True
                    cmdNext.Enabled = True
                    cmdCancel.Visible = True
                    cmdCancel.Enabled = True
                    cmdFinish.Visible = False
                    cmdFinish.Enabled = False
                    Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step2")

                Case 3
                    TabControl1.SelectTab(3)
                    tLink.Visible = False
                    cmdBack.Visible = True
                    cmdBack.Enabled = True
                    cmdNext.Visible = True
                    cmdNext.Enabled = True
                    cmdCancel.Visible = True
                    cmdCancel.Enabled = True
                    cmdFinish.Visible = False
                    cmdFinish.Enabled = False
                    Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step3")
                    ' Copies the chosen users into the step-3 list before the user moves on to
                    ' step 4.
                    LoadUserListForResend()

                Case 4
                    TabControl1.SelectTab(4)
                    tLink.Visible = False
                    cmdBack.Visible = True
                    ' Back and Next stay disabled while step 4 runs. Leaving this step is handled
                    ' outside LoadStep.
                    cmdBack.Enabled = False
                    cmdNext.Visible = True
                    cmdNext.Enabled = False
                    cmdCancel.Visible = True
                    cmdCancel.Enabled = True
                    cmdFinish.Visible = False
                    cmdFinish.Enabled = False
                    Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step4")
                    ' Wizard is set up, let's launch the process
                    ' Depending if this is ShareUser or a shared item, resend or item to others
                    ' can be done.
                    If m_bSharedFolder Then
                        ' For a folder that is already shared, a changed user list means sharing
                        ' only to the added users. An unchanged list means resending the items to
                        ' the selected users. A folder that is not yet shared is shared from
                        ' scratch.
                        If IsChangedList() Then
                            ' If only one (or more) user has been added, share the folder to the new users only.
                            ShareFolderToNewUsers()
                        Else
                            ResendItemsToSelectedUsers()
                        End If
                    Else
                        ShareFolder()
                    End If

                Case 5
                    TabControl1.SelectTab(5)
                    tLink.Visible = False
                    cmdCancel.Visible = False
                    cmdCancel.Enabled = False
                    cmdBack.Visible = False
                    cmdBack.Enabled = False
                    cmdNext.Visible = False
                    cmdNext.Enabled = False
                    cmdFinish.Visible = True
                    cmdFinish.Enabled = True
                    Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Step5")
            End Select
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lvResendUsers with the same rows in the same order as lvUsers, copying the name,
    ''' address and status columns. Each row uses image 0, the only image in its new list.
    ''' </summary>
    Private Sub LoadUserListForResend()
        ' Arrange users identically in the two lists on step 4 to make easier finding users statuses
        Try
            Dim myImageList As New System.Windows.Forms.ImageList
            myImageList.Images.Add(My.Resources.contacts)
            lvResendUsers.SmallImageList = myImageList
            lvResendUsers.Items.Clear()
            Dim i As Short
            Dim lvItem As System.Windows.Forms.ListViewItem
            For i = 0 To lvUsers.Items.Count - 1
                lvItem = lvResendUsers.Items.Add(lvUsers.Items.Item(i).SubItems(0).Text, 0)
                lvItem.SubItems.Add(lvUsers.Items.Item(i).SubItems(1).Text)
                lvItem.SubItems.Add(lvUsers.Items.Item(i).SubItems(2).Text)
            Next i
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Entry point of the wizard. An empty folder ID returns at once and leaves m_oFolder as it
    ''' was.
    ''' </summary>
    Public Sub Init(ByVal sFolderID As String, ByVal sStoreID As String)
        ' Saving local variables and control the module's use
        Try
            If sFolderID.Length = 0 Then Exit Sub
            m_oFolder = FTApplication.RDOSession.GetFolderFromID(sFolderID, sStoreID)
        Catch
            m_oFolder = Nothing
        End Try

        ' If GetFolderFromID throws, the error is swallowed and m_oFolder is cleared, so this
        ' check stops the wizard from loading a folder that was not found.
        If m_oFolder Is Nothing Then Exit Sub
        Try
            ' An unshareable folder sends the user to ChangeFolder instead of loading the form.
            If Not FTHelper.FolderShareable(m_oFolder.EntryID, m_oFolder.StoreID) Then
                ChangeFolder()
            Else
                ' The order of these images fixes the icon indexes used by cmdAdd_Click, where 1
                ' is contacts.
                Dim myImageList As New System.Windows.Forms.ImageList
                myImageList.Images.Add(My.Resources.calendar)
                myImageList.Images.Add(My.Resources.contacts)
                myImageList.Images.Add(My.Resources.journal)
                myImageList.Images.Add(My.Resources.mail)
                myImageList.Images.Add(My.Resources.notes)
                myImageList.Images.Add(My.Resources.tasks)
                lvUsers.SmallImageList = myImageList
                lvUsers.Items.Clear()

                ' Chooses the side banner picture from the application title. Any other title
                ' keeps the current image.
                Select Case FTApplication.Title
                    Case "ShareO"
                        imgLeft.Image = My.Resources.shareo_wizard
                    Case "ShareCalendar"
                        imgLeft.Image = My.Resources.sharecalendar_wizard
                    Case "ShareContacts"
                        imgLeft.Image = My.Resources.sharecontacts_wizard
                End Select

                LoadAllText()
                ' m_bSharedFolder must be set here, before LoadCheckBoxes and LoadStep, because
                ' both branch on it.
                m_bSharedFolder = IsSharedFolder()

                LoadIcon(m_oFolder.DefaultItemType) ' We load the icon according to folder type

                LoadFolderPath(m_oFolder.FolderPath) ' We load the path

                ' Users with view-only rights get the read-only layout, and the step navigation is
                ' skipped.
                If FTApplication.Database.IsFolderRights(m_oFolder.EntryID, CRecipient.eRights.OnlyView) Then
                    LoadAsReadOnly()
                Else ' We load data
                    m_iStep = 0 ' We navigate 
                    ' depending if this is a shared folder or not
                    If m_bSharedFolder Then
                        cmbRights.Visible = False
                        Label3.Visible = False
                        ' Gather the users list for the first list
                        CollectUsersList()
                    Else
                        cmbRights.Visible = True
                        cmbRights.SelectedIndex = 0
                        Label3.Visible = True
                        cmdNext.Enabled = False
                    End If
                    LoadCheckBoxes(m_oFolder.DefaultItemType)
                    LoadStep()
                End If

                Me.Show()
                m_WizardLoaded = True
            End If
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps the folder's default item type to a picture. Mail and post share one icon, and any
    ''' other type also falls back to mail.
    ''' </summary>
    Private Sub LoadIcon(ByVal oDefaultItemType As rdoItemType)
        Try
            Select Case oDefaultItemType
                Case rdoItemType.olAppointmentItem
                    pbIcon.Image = My.Resources.calendar
                Case rdoItemType.olContactItem
                    pbIcon.Image = My.Resources.contacts
                Case rdoItemType.olJournalItem
                    pbIcon.Image = My.Resources.journal
                Case rdoItemType.olMailItem, rdoItemType.olPostItem
                    pbIcon.Image = My.Resources.mail
                Case rdoItemType.olTaskItem
                    pbIcon.Image = My.Resources.tasks
                Case rdoItemType.olNoteItem
                    pbIcon.Image = My.Resources.notes
                Case Else
                    ' Not shared
                    pbIcon.Image = My.Resources.mail
            End Select
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the full path in the tooltip and shows a shortened form. For "\\Mailbox\Calendar\Team",
    ''' Mid(sPath, 3) is "Mailbox\Calendar\Team", whose first backslash is at 8. So Mid(sPath, 11)
    ''' gives "Calendar\Team", dropping the leading backslashes and the store name. A result longer
    ''' than 33 characters keeps only its last 33, prefixed with "...".
    ''' </summary>
    Private Sub LoadFolderPath(ByVal sPath As String)
        Try
            If Len(sPath) = 0 Then Exit Sub
            ToolTip1.SetToolTip(txtPath, sPath)
            ' If no backslash follows the store name, InStr returns 0, so only the first two
            ' characters are dropped.
            If Len(Mid(sPath, InStr(Mid(sPath, 3), "\") + 3)) > 33 Then
                sPath = Mid(sPath, InStr(Mid(sPath, 3), "\") + 3)
                sPath = "..." & sPath.Substring(sPath.Length - 33)
            Else
                sPath = Mid(sPath, InStr(Mid(sPath, 3), "\") + 3)
            End If
            txtPath.Text = sPath
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the default option checkboxes for a new share by item type, and sets encryption from
    ''' the master password. Shared folders delegate to LoadSharedFolderCheckBoxes instead.
    ''' </summary>
    Private Sub LoadCheckBoxes(ByVal oDefaultItemType As rdoItemType)
        Dim sMsg As String
        ' We review the settings and install proposed value for checkboxes
        Try
            sMsg = ""
            If m_bSharedFolder Then
                LoadSharedFolderCheckBoxes(oDefaultItemType)
            Else
                Select Case oDefaultItemType
                    Case rdoItemType.olAppointmentItem
                        chkNotesAndComments.Visible = True
                        chkNotesAndComments.Enabled = True
                        chkNotesAndComments.CheckState = System.Windows.Forms.CheckState.Checked
                        chkAttachments.Visible = True
                        chkAttachments.Enabled = True
                        chkAttachments.CheckState = System.Windows.Forms.CheckState.Checked
                        chkPrivatePersonal.Visible = True
                        chkPrivatePersonal.Enabled = True
                        chkPrivatePersonal.CheckState = System.Windows.Forms.CheckState.Unchecked
                        chkBlankApp.Visible = True
                        chkBlankApp.Enabled = True
                        chkBlankApp.CheckState = System.Windows.Forms.CheckState.Checked
                        chkBirthdaysAndAnniversaries.Visible = True
                        chkBirthdaysAndAnniversaries.Enabled = True
                        chkBirthdaysAndAnniversaries.CheckState = System.Windows.Forms.CheckState.Unchecked
                        chkHolidays.Visible = True
                        chkHolidays.Enabled = True
                        chkHolidays.CheckState = System.Windows.Forms.CheckState.Unchecked
                    Case Else
                        chkNotesAndComments.Visible = True
                        chkNotesAndComments.Enabled = True
                        chkNotesAndComments.CheckState = System.Windows.Forms.CheckState.Checked
                        chkAttachments.Visible = True
                        chkAttachments.Enabled = True
                        chkAttachments.CheckState = System.Windows.Forms.CheckState.Checked
                        chkPrivatePersonal.Visible = True
                        chkPrivatePersonal.Enabled = True
                        chkPrivatePersonal.CheckState = System.Windows.Forms.CheckState.Unchecked
                        ' Outside calendars, the blank-appointment box is hidden but left checked.
                        ' Birthdays and holidays stay visible but disabled and unchecked.
                        chkBlankApp.Visible = False
                        chkBlankApp.Enabled = False
                        chkBlankApp.CheckState = System.Windows.Forms.CheckState.Checked
                        chkBirthdaysAndAnniversaries.Visible = True
                        chkBirthdaysAndAnniversaries.Enabled = False
                        chkBirthdaysAndAnniversaries.CheckState = System.Windows.Forms.CheckState.Unchecked
                        chkHolidays.Visible = True
                        chkHolidays.Enabled = False
                        chkHolidays.CheckState = System.Windows.Forms.CheckState.Unchecked
                End Select


                m_sPassword = FTApplication.Database.GetMasterPassword()
                ' A non-empty master password forces encryption on, locks the checkbox and enables
                ' the password button. With no password, encryption is left for the user to
                ' choose.
                If Len(m_sPassword) Then
                    chkEncryption.CheckState = System.Windows.Forms.CheckState.Checked
                    chkEncryption.Enabled = False
                    cmdPassword.Enabled = True
                Else
                    chkEncryption.CheckState = System.Windows.Forms.CheckState.Unchecked
                    chkEncryption.Enabled = True
                    cmdPassword.Enabled = False
                End If
            End If
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Takes the next queued subfolder and shares it to the newly added users. Every path that
    ''' cannot continue, or that finishes sending at once, calls ItemsSent("").
    ''' </summary>
    Private Sub ShareSubfolderToNewUsers()
        Try
            Dim sNewMails(2) As String
            Dim shLSubFolder As shareLite3.Folder
            Dim oFolder As RDOFolder
            Dim oSubF As FTFolder
            Dim sResendID As String = ""

            shLSubFolder = Nothing
            oSubF = Nothing
            oFolder = Nothing

            ' cSubFolders is used 1-based as a queue. The head is removed before processing, and
            ' the collection is set to Nothing once it is empty.
            oSubF = cSubFolders.Item(1)
            cSubFolders.Remove(1)

            If cSubFolders.Count = 0 Then
                cSubFolders = Nothing
            End If

            Try
                oFolder = FTApplication.RDOSession.GetFolderFromID(oSubF.EntryID, oSubF.StoreID)
            Catch
            End Try

            If oFolder Is Nothing Then
                Call ItemsSent("")
                Exit Sub
            End If

            If Not AddSubFolder(oFolder.EntryID, oFolder.StoreID) Then
                Call ItemsSent("")
                Exit Sub
            End If

            Try
                shLSubFolder = FTApplication.ShareLiteSession.Folders.Find(, oFolder.EntryID, oFolder.StoreID)
            Catch
            End Try

            If shLSubFolder Is Nothing Then ' Other solution : use AddFolderFromID and rename it in EntryID
                Call ItemsSent("")
                Exit Sub
            End If

            ' The resend ID is a fresh GUID with "F" appended.
            sResendID = FTHelper.CreateGUID() & "F"

            ' The payload holds the folder EntryID in slot 0 and an address list in slot 1, and is
            ' joined with FTApplication.Delimiter. Slot 2 is left unset.
            sNewMails(0) = oFolder.EntryID
            sNewMails(1) = m_sNewMails

            ' A progress bar bound to this subfolder's ID is created for ResendEx to report into.
            ManageWizardProgressBar = New FTWizardProgressBar
            ManageWizardProgressBar.SetFolderID = oFolder.EntryID
            ManageWizardProgressBar.ProgressBar = ProgressBar

            ' With no new addresses, nothing is sent and the wizard moves on through ItemsSent.
            If Len(m_sNewMails) Then
                ' Add a log to avoid double onvitations
                FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(shLSubFolder.EntryID)
                ' A subfolder with items resends them to the new users with progress reporting,
                ' then sends the folder to the existing users. ItemsSent is not called in this
                ' branch.
                If oFolder.Items.Count > 0 Then
                    ' Resend the invitation to the new users
                    shLSubFolder.ResendEx(Join(sNewMails, FTApplication.Delimiter), FTApplication.ShareLiteExt, True, sResendID, ManageWizardProgressBar)
                    sNewMails(1) = m_sOldMails
                    ' Send the users already present on the folder
                    shLSubFolder.Send(Join(sNewMails, FTApplication.Delimiter))
                Else
                    ' Send old and new users as there is nothing on the Subfolder
                    sNewMails(1) = m_sNewMails & ";" & m_sOldMails
                    ' An empty subfolder needs no resend, so one Send covers the new and old users
                    ' together, joined with ";", and ItemsSent follows at once.
                    shLSubFolder.Send(Join(sNewMails, FTApplication.Delimiter))
                    Call ItemsSent("")
                    Exit Sub
                End If
            Else
                Call ItemsSent("")
                Exit Sub
            End If
            shLSubFolder = Nothing
        Catch exc As Exception
            ' Handle exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub
End Class
