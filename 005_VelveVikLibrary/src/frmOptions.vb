' Options dialog that loads settings from the current-user registry, the database and an
' FTFreeBusy instance into its controls, and writes them back only when OK is pressed. Load fills
' the controls, and setting each check box fires its CheckStateChanged handler, which enables or
' disables the inputs that depend on it. LoadFBList, called from Load, creates the FB field that
' cmdAdd_Click and SaveFBList later rely on, so those handlers need Load to have reached it. Three
' values outlive a single handler: oFolder holds the picked folder, m_sPassword holds the master
' password to apply, and the tray icon global is changed at once by chkShowSysTray and reset from
' the registry in FormClosing. Most handlers use On Error GoTo and log failures through
' FTErrorLogger with the handler name and Erl.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports Microsoft.Win32


Partial Class frmOptions

    ''' <summary>
    ''' Created fresh by LoadFBList during Load; cmdAdd_Click checks picked addresses against it and
    ''' SaveFBList adds and removes users through it, so both fail if Load stopped before LoadFBList
    ''' ran.
    ''' </summary>
    Private FB As FTFreeBusy
    ''' <summary>
    ''' Second-inbox folder, set in Load from GetSecondInbox and replaced by cmdBrowse_Click; only
    ''' its EntryID is saved, in cmdOK_Click, and FormClosing releases it as a COM object.
    ''' </summary>
    Private oFolder As Redemption.RDOFolder = Nothing
    ''' <summary>
    ''' Master password to apply on OK. Load fills it from the database when one exists;
    ''' chkUsePassword and cmdDefaultPassword replace it only when frmPassword.Init returns True.
    ''' </summary>
    Dim m_sPassword As String

    ''' <summary>
    ''' Subject text can only be typed while its box is checked; on Load the box follows whether the
    ''' saved subject is non-empty.
    ''' </summary>
    Private Sub chkAddSubjectText_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAddSubjectText.CheckStateChanged
        On Error GoTo EH

        If chkAddSubjectText.CheckState = CheckState.Checked Then
            txtSubject.Enabled = True
        Else
            txtSubject.Enabled = False
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_chkAddSubjectText_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Keeps txtExt editable only while the custom-extension box is checked; when unchecked, cmdOK
    ''' saves "txt" whatever the text box holds.
    ''' </summary>
    Private Sub chkAttchExt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAttchExt.CheckStateChanged
        On Error GoTo EH

        If chkAttchExt.CheckState = CheckState.Checked Then
            txtExt.Enabled = True
        Else
            txtExt.Enabled = False
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_chkAttchExt_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Both the path box and the Browse button follow the check box; unchecking does not clear
    ''' oFolder, but cmdOK deletes the saved value whenever the box is unchecked.
    ''' </summary>
    Private Sub chkCheckFolder_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCheckFolder.CheckStateChanged
        On Error GoTo EH

        If chkCheckFolder.CheckState = CheckState.Checked Then
            tPath.Enabled = True
            cmdBrowse.Enabled = True
        Else
            tPath.Enabled = False
            cmdBrowse.Enabled = False
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_chkCheckFolder_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Unchecking also disables cmdRemove, but checking does not re-enable it;
    ''' lvFBUsers_ItemSelectionChanged does that once a row is selected.
    ''' </summary>
    Private Sub chkFreeBusy_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFreeBusy.CheckStateChanged
        On Error GoTo EH

        If chkFreeBusy.CheckState = CheckState.Checked Then
            lvFBUsers.Enabled = True
            cmdAdd.Enabled = True
            chkAutoAddUsersFromCalendar.Enabled = True
        Else
            lvFBUsers.Enabled = False
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            chkAutoAddUsersFromCalendar.Enabled = False
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_chkFreeBusy_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Changes the global at once so the choice takes effect before saving; cmdOK persists it, and
    ''' FormClosing reloads the stored value, so a Cancel undoes the change.
    ''' </summary>
    Private Sub chkShowSysTray_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowSysTray.CheckStateChanged
        On Error GoTo EH

        If chkShowSysTray.CheckState = CheckState.Unchecked Then
            FTApplication.UpdatesNotificationIcon = False
        Else
            FTApplication.UpdatesNotificationIcon = True
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_chkShowSysTray_Click()", "Line = " & Erl())
    End Sub

    Private Sub chkUsePassword_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUsePassword.CheckStateChanged
        On Error GoTo EH

        ' Any other title refuses the option and forces the box back to unchecked, which fires
        ' this handler again.
        If FTApplication.Title <> "ShareO" Then
            MsgBox(FTApplication.GetLocalizedText("frmWizard", "wrongTitlemsgbox"), MsgBoxStyle.Information, FTApplication.Title)
            chkUsePassword.CheckState = CheckState.Unchecked
            Exit Sub
        End If

        If chkUsePassword.CheckState = CheckState.Checked Then
            ' The prompt appears only when the database has no master password yet. Load checks
            ' this box only when one exists, so loading does not prompt. If the prompt is
            ' cancelled, the box is unchecked and m_sPassword keeps its old value.
            If Len(FTApplication.Database.GetMasterPassword()) = 0 Then
                With New frmPassword
                    If Not .Init(frmPassword.ePwdType.MasterPassword, Nothing, "") Then
                        chkUsePassword.CheckState = CheckState.Unchecked
                        cmdDefaultPassword.Enabled = False
                    Else
                        cmdDefaultPassword.Enabled = True
                        m_sPassword = .Password
                    End If
                End With
            End If
        Else
            cmdDefaultPassword.Enabled = False
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_chkUsePassword_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Offers activation only under the same title check as the password option. If
    ''' RefreshActivation then reports acSuperImposed, the activation label and button are hidden
    ''' and the password box is enabled, undoing what Load does when ActivationState is -100.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click

        On Error GoTo EH

        If FTApplication.Title <> "ShareO" Then
            MsgBox(FTApplication.GetLocalizedText("frmWizard", "wrongTitlemsgbox"), MsgBoxStyle.Information, FTApplication.Title)
            Exit Sub
        End If

        FTApplication.Zip.ShowActivate()

        If FTApplication.Zip.RefreshActivation() = SecurityEdition.eActivationState.acSuperImposed Then
            cmdActivate.Visible = False
            Label12.Visible = False
            chkUsePassword.Enabled = True
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdActivate_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click

        ' Resume Next covers only the address book call, so a cancelled or failed dialog leaves
        ' oRecip Nothing and the handler exits quietly.
        On Error Resume Next

        Dim bAdd As Boolean
        Dim oRecip As Redemption.RDORecipients
        Dim Exist As Short
        Dim FBUsersC As Short
        Dim u As Short
        Dim c As Short
        Dim oItem As System.Windows.Forms.ListViewItem

        oRecip = FTApplication.RDOSession.AddressBook.ShowAddressBook( , FTApplication.GetLocalizedText(Me.Name, "oRecip.Title"), , True, 1, FTApplication.GetLocalizedText(Me.Name, "oRecip.toLabel"))
        On Error GoTo EH
        If oRecip Is Nothing Then Exit Sub

        Exist = lvFBUsers.Items.Count()
        FBUsersC = oRecip.Count

        ' Recipients are 1-based. Each picked address is rejected when it matches the user's own
        ' email, compared case-insensitively, or when FB reports it through UserExist or
        ' AccountExist; the rest become rows holding the name and, in the second column, the SMTP
        ' address.
        For u = 1 To FBUsersC
            bAdd = True

            If (StrComp(FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.SMTPAddress, True), FTApplication.UserInfo.Email, CompareMethod.Text) = 0) Then
                bAdd = False
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox5"))
            End If

            For c = 1 To FBUsersC
                If FB.UserExist(FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.SMTPAddress, True)) Then
                    bAdd = False
                    MsgBox(FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.SMTPAddress, True) & " " & FTApplication.GetLocalizedText("clsFreeBusy", "msgboxa") & " " & FTApplication.GetLocalizedText("clsFreeBusy", "msgboxb"), , FTApplication.GetLocalizedText("clsFreeBusy", "msgboxc"))
                    Exit For
                ElseIf FB.AccountExist(FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.SMTPAddress, True)) Then
                    bAdd = False
                    MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox6a") & vbCr & FTApplication.GetLocalizedText(Me.Name, "msgbox6b") & FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.SMTPAddress, True) & FTApplication.GetLocalizedText(Me.Name, "msgbox6c"), MsgBoxStyle.Information, FTApplication.GetLocalizedText(Me.Name, "msgbox6d"))
                    Exit For
                End If
            Next

            ' Rows are only shown here; nothing reaches FB until cmdOK calls SaveFBList.
            If bAdd Then
                oItem = lvFBUsers.Items.Add(FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.Name, False))
                oItem.SubItems.Add(FTHelper.DoubleApostrophe(oRecip.Item(u).AddressEntry.SMTPAddress, True))
            End If
        Next

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdAdd_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click

        Dim vFld As Redemption.RDOFolder = Nothing
        Dim FB_Delfld As Redemption.RDOFolder = Nothing
        Dim drFolder As Redemption.RDOFolder = Nothing
        Dim OutboxFld As Redemption.RDOFolder = Nothing

        ' PickFolder may fail or be cancelled, so its errors are ignored and a Nothing result ends
        ' the handler.
        On Error Resume Next
        vFld = FTApplication.CurrentApplication.PickFolder(True, Me)

        On Error GoTo EH
        If vFld Is Nothing Then Exit Sub

        ' Retrieve the folders to avoid
        On Error Resume Next
        drFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts)
        FB_Delfld = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems)
        OutboxFld = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderOutbox)

        On Error GoTo EH

        ' Rejects the Inbox's parent folder, then Drafts, Deleted Items and Outbox, all with the
        ' same "CantSelect" message; the Inbox itself gets its own "InboxSelect" message.
        If vFld.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Parent.EntryID Then
            MsgBox(FTApplication.GetLocalizedText(Me.Name, "CantSelect"), MsgBoxStyle.Information)
            Exit Sub
        End If

        If Not drFolder Is Nothing Then
            If vFld.EntryID = drFolder.EntryID Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "CantSelect"), MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        If Not FB_Delfld Is Nothing Then
            If vFld.EntryID = FB_Delfld.EntryID Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "CantSelect"), MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        If Not OutboxFld Is Nothing Then
            If vFld.EntryID = OutboxFld.EntryID Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "CantSelect"), MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        If vFld.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).EntryID Then
            MsgBox(FTApplication.GetLocalizedText(Me.Name, "InboxSelect"), MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Long paths keep only their tail: a 40-character path shows "..." plus its last 30
        ' characters, 33 in all, with the full path as tooltip; a path of 33 characters or fewer
        ' is shown whole with the tooltip cleared.
        If Len(vFld.FolderPath) > 33 Then
            tPath.Text = "..." & vFld.FolderPath.Substring(vFld.FolderPath.Length - 30)
            ToolTip1.SetToolTip(tPath, vFld.FolderPath)
        Else
            tPath.Text = vFld.FolderPath
            ToolTip1.SetToolTip(tPath, "")
        End If

        ' The choice lives only in oFolder until cmdOK writes its EntryID.
        oFolder = vFld
        vFld = Nothing

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdBrowse_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Passes three empty strings and True to frmMyMails.Init, then shows the trimmed account
    ''' through SettxtAccount, which shortens long names.
    ''' </summary>
    Private Sub cmdBrowseAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseAccount.Click
        Dim oForm As frmMyMails
        Dim sName As String
        Dim sEmail As String
        Dim sAccount As String

        sName = ""
        sEmail = ""
        sAccount = ""

        On Error GoTo EH

        oForm = New frmMyMails
        oForm.Init(sName, sEmail, sAccount, True)

        ' The label shows sAccount as it stands after Init. It starts empty.
        SettxtAccount(Trim(sAccount))

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdBrowseAccount_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Nothing is written on Cancel; FormClosing then restores the tray icon global from the
    ''' registry.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' Picks a new master password without touching the database; it is applied only if OK is
    ''' pressed while the password box is checked.
    ''' </summary>
    Private Sub cmdDefaultPassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultPassword.Click
        On Error GoTo EH

        With New frmPassword
            If .Init(frmPassword.ePwdType.MasterPassword, Nothing, "") Then
                m_sPassword = .Password
            End If
        End With

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdDefaultPassword_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error GoTo EH

        ' Opens the help topic for this dialog by its page name.
        FTApplication.Activation.LorlaRel.ShowContextHelp("ShareO_Options.htm")

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdHelp_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo EH

        Dim Reg As FTRegistry
        Dim oCmd As SQLiteCommand
        Dim iSize As Integer

        Reg = New FTRegistry
        Reg.Init(FTRegistry.RegistryLocation.CurrentUser)
        ' The tray setting goes under RegistryPath, while most other settings go under
        ' RegistryPathDefault; every value is written as a string kind, and Load reads them back
        ' with the same paths.
        Reg.SetValue(FTApplication.RegistryPath, "TrayIcon", IIf(FTApplication.UpdatesNotificationIcon, 1, 0), RegistryValueKind.String)

        ' With the icon turned off, every row of the NewUpdates table is deleted and the updates
        ' list is closed; with it on, the list is initialised.
        If Not FTApplication.UpdatesNotificationIcon Then
            oCmd = New SQLiteCommand(FTApplication.Database.Connection)
                oCmd.CommandText = "DELETE FROM NewUpdates"
                oCmd.ExecuteNonQuery()
                If oCmd IsNot Nothing Then oCmd.Dispose()

            FTApplication.CurrentApplication.UpdatedFoldersListSysIcon.Close()
        Else
            FTApplication.CurrentApplication.UpdatedFoldersListSysIcon.Init()
        End If

        ' Update log updates Key in registry
        If chkUpdateReports.CheckState = CheckState.Checked Then
            ' The LogUpdates global is set along with the registry value, so the change applies
            ' without a reload.
            Reg.SetValue(FTApplication.RegistryPathDefault, "LogUpdates", 1, RegistryValueKind.String)
            FTApplication.LogUpdates = True
        Else
            Reg.SetValue(FTApplication.RegistryPathDefault, "LogUpdates", 0, RegistryValueKind.String)
            FTApplication.LogUpdates = False
        End If

        ' Update unread items filter option
        Reg.SetValue(FTApplication.RegistryPathDefault, "UnreadItemsFilter", Convert.ToInt32(chkUnreadItems.CheckState), RegistryValueKind.String)

        ' Update second inbox registry key
        If chkCheckFolder.CheckState = CheckState.Checked And Not oFolder Is Nothing Then
            ' The value name includes the profile, so a profile named "Work" stores the folder
            ' EntryID under "Work_SecondInbox". An unchecked box or no picked folder deletes that
            ' value.
            Reg.SetValue(FTApplication.RegistryPathDefault, FTApplication.RDOSession.ProfileName & "_SecondInbox", oFolder.EntryID, RegistryValueKind.String)
        Else
            Reg.DeleteValue(FTApplication.RegistryPathDefault, FTApplication.RDOSession.ProfileName & "_SecondInbox")
        End If

        ' Skipped for the same title for which Load removes the second tab page, so the share
        ' setting, the user list and the auto-add setting are left untouched then.
        If Not FTApplication.Title = "ShareContacts" Then

            ' Update share free busy key
            Reg.SetValue(FTApplication.RegistryPath, "ShareFreeBusy", Convert.ToInt32(chkFreeBusy.CheckState), RegistryValueKind.String)

            ' Save users list
            SaveFBList()

            ' Save auto add users from calendar sharing list
            Reg.SetValue(FTApplication.RegistryPath, "AutoFreeBusy", Convert.ToInt32(chkAutoAddUsersFromCalendar.CheckState), RegistryValueKind.String)
        End If

        ' Update disable body key
        Reg.SetValue(FTApplication.RegistryPathDefault, "DoNotSendBody", Convert.ToInt32(chkDisableBodyText.CheckState), RegistryValueKind.String)

        ' Update subject key
        If chkAddSubjectText.CheckState = CheckState.Unchecked Then
            ' Unchecked deletes the value. Checked stores the trimmed text, so a checked box with
            ' blank text saves "" and reloads unchecked, because Load checks the box only for
            ' non-empty text.
            Reg.DeleteValue(FTApplication.RegistryPathDefault, "SubjectText")
        Else
            Reg.SetValue(FTApplication.RegistryPathDefault, "SubjectText", Trim(txtSubject.Text), RegistryValueKind.String)
        End If

        ' Update use password key
        If chkUsePassword.CheckState = CheckState.Checked And Not Len(m_sPassword) = 0 Then
            ' The password is applied only when the box is checked and m_sPassword is non-empty.
            ' An unencrypted database first shows frmEncryptionWarning, and the password is added
            ' only if its Init returns True; an encrypted one gets it directly. An unchecked box
            ' or empty password removes the master password instead.
            If Not FTApplication.Database.IsEncrypted("", "") Then
                With New frmEncryptionWarning
                    If .Init Then
                        FTApplication.Database.AddMasterPassword(m_sPassword)
                    End If
                End With
            Else
                FTApplication.Database.AddMasterPassword(m_sPassword)
            End If
        Else
            FTApplication.Database.RemoveMasterPassword(True)
        End If

        ' Update "use other file extension for attachment" option and use "txt" by default
        If chkAttchExt.CheckState = CheckState.Unchecked Then
            ' "txt" is the default: Load reads the value back and checks the box for any extension
            ' other than "txt".
            Reg.SetValue(FTApplication.RegistryPathDefault, "Extension", "txt", RegistryValueKind.String)
        Else
            Reg.SetValue(FTApplication.RegistryPathDefault, "Extension", Trim(txtExt.Text), RegistryValueKind.String)
        End If

        ' Update size of updating email message option
        If Not Integer.TryParse(txtSize.Text, iSize) OrElse iSize <= 0 Then iSize = 5000
        ' Non-numeric, zero or negative input falls back to 5000; for example "abc", "0" or "-5"
        ' all save 5000, while "1200" saves 1200.
        Reg.SetValue(FTApplication.RegistryPath, "SendFileSize", iSize, RegistryValueKind.String)

        ' Update manage duplicates option
        Reg.SetValue(FTApplication.RegistryPathDefault, "ManageDuplicates", Convert.ToInt32(chkDuplicate.CheckState), RegistryValueKind.String)

        ' Update global variable as well
        If chkDuplicate.CheckState = CheckState.Checked Then
            ' The global follows the box so the duplicate handling changes without a restart;
            ' debug mode below is handled the same way.
            FTApplication.ManageDuplicates = True
        Else
            FTApplication.ManageDuplicates = False
        End If

        ' Update debug option
        Reg.SetValue(FTApplication.RegistryPathDefault, "Debug", Convert.ToInt32(chkDebug.CheckState), RegistryValueKind.String)

        ' Update global variable as well
        If chkDebug.CheckState = CheckState.Checked Then
            FTApplication.DebugMode = True
        Else
            FTApplication.DebugMode = False
        End If

        Reg = Nothing

        ' Closing fires FormClosing, which reloads the tray icon value just written, so the global
        ' keeps the saved choice.
        Me.Close()

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_cmdOK_Click()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Removes every selected row, then leaves Remove enabled only while rows remain; the change
    ''' reaches FB only through SaveFBList on OK.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim oItem As System.Windows.Forms.ListViewItem

        Try
            For Each oItem In lvFBUsers.SelectedItems
                lvFBUsers.Items.Remove(oItem)
            Next
            cmdRemove.Enabled = lvFBUsers.Items.Count > 0
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The tray icon global follows the stored value, so a change that was not saved is undone.
            FTApplication.UpdatesNotificationIcon = FTApplication.Registry.GetValue(FTApplication.RegistryPath, "TrayIcon", "1")
        Catch
        End Try
        ' Kept in its own Try so a failure in the first block cannot skip releasing the folder.
        Try
            FTHelper.ReleaseComObject(oFolder)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads each setting and sets the controls, then localises every caption and shows the form.
    ''' The order matters: setting a check box fires its handler, which enables or disables the
    ''' dependent controls.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim Reg As FTRegistry

        On Error GoTo EH

        Reg = New FTRegistry
        Reg.Init(FTRegistry.RegistryLocation.CurrentUser)

        ' Get new updates notification icon option
        FTApplication.UpdatesNotificationIcon = Reg.GetValue(FTApplication.RegistryPath, "TrayIcon", "1")
        ' Update checkbox
        chkShowSysTray.CheckState = IIf(FTApplication.UpdatesNotificationIcon, 1, 0)

        ' Get and update log updates option
        chkUpdateReports.CheckState = IIf(FTApplication.LogUpdates, 1, 0)

        ' Get and update unread items filter option
        chkUnreadItems.CheckState = Convert.ToInt32(Reg.GetValue(FTApplication.RegistryPathDefault, "UnreadItemsFilter", "0"))

        ' Get second inbox folder
        oFolder = FTApplication.CurrentApplication.GetSecondInbox()

        ' Get and update the check second inbox option
        If Not oFolder Is Nothing Then
            ' A saved second inbox enables the path box and Browse button and shows the path,
            ' shortened the same way as in cmdBrowse_Click; without one the box keeps its state
            ' and the path shows the localised "NoFolder" text.
            chkCheckFolder.CheckState = CheckState.Checked
            tPath.Enabled = True
            cmdBrowse.Enabled = True

            If Len(oFolder.FolderPath) > 33 Then
                tPath.Text = "..." & oFolder.FolderPath.Substring(oFolder.FolderPath.Length - 30)
                ToolTip1.SetToolTip(tPath, oFolder.FolderPath)
            Else
                tPath.Text = oFolder.FolderPath
                ToolTip1.SetToolTip(tPath, "")
            End If
        Else
            tPath.Text = FTApplication.GetLocalizedText(Me.Name, "NoFolder")
        End If

        If FTApplication.OutlookVersion = 9 Then
            SubFrameAccountControl.Visible = False
        End If

        ' Get share free busy option
        chkFreeBusy.CheckState = Convert.ToInt32(Reg.GetValue(FTApplication.RegistryPath, "ShareFreeBusy", "1"))

        ' Load work and free busy users list
        LoadFBList()

        ' Get and update auto add users from calendar option
        chkAutoAddUsersFromCalendar.CheckState = Convert.ToInt32(Reg.GetValue(FTApplication.RegistryPath, "AutoFreeBusy", "0"))

        ' Get and update use password option
        If Len(FTApplication.Database.GetMasterPassword()) <> 0 Then
            ' Checking the box here fires chkUsePassword_CheckStateChanged, which skips the prompt
            ' because the database already has a password.
            chkUsePassword.CheckState = CheckState.Checked
            cmdDefaultPassword.Enabled = True

            m_sPassword = FTApplication.Database.GetMasterPassword()

        Else
            chkUsePassword.CheckState = CheckState.Unchecked
            cmdDefaultPassword.Enabled = False
        End If
        ' When ActivationState is -100, both password controls are disabled whatever was loaded;
        ' only cmdActivate_Click re-enables the box.
        If FTApplication.Zip.ActivationState = -100 Then
            chkUsePassword.Enabled = False
            cmdDefaultPassword.Enabled = False
        End If

        ' Get and update disable body option
        chkDisableBodyText.CheckState = Convert.ToInt32(Reg.GetValue(FTApplication.RegistryPathDefault, "DoNotSendBody", "0"))

        ' Get and update subject option
        txtSubject.Text = Trim(Reg.GetValue(FTApplication.RegistryPathDefault, "SubjectText", ""))
        ' The box is derived from the text rather than stored: non-empty subject means checked.
        chkAddSubjectText.CheckState = IIf(Len(txtSubject.Text) > 0, 1, 0)

        ' Get and update extension option
        txtExt.Text = Trim(Reg.GetValue(FTApplication.RegistryPathDefault, "Extension", "txt"))
        ' The comparison is against "txt" exactly; "dat" loads as checked and the default "txt" as
        ' unchecked.
        chkAttchExt.CheckState = IIf(txtExt.Text = "txt", 0, 1)

        ' Get and update update message size option
        txtSize.Text = Reg.GetValue(FTApplication.RegistryPath, "SendFileSize", "5000")

        ' Get and update ShareFreeBusy file path option
        SettxtAccount(Trim(FTApplication.UserInfo.AccountName))

        ' Get and update manage duplicates option
        chkDuplicate.CheckState = IIf(Reg.GetValue(FTApplication.RegistryPathDefault, "ManageDuplicates", "0") = "0", 0, 1)

        ' Get and update debug option
        chkDebug.CheckState = IIf(CDbl(Reg.GetValue(FTApplication.RegistryPathDefault, "Debug", 0)) = 0, 0, 1)

        Reg = Nothing

        ' Errors before this point, such as a Debug value that CDbl cannot convert, go to EH;
        ' errors while setting captions go to EH2, which logs a different note. Either way
        ' FTHelper.ShowForm is not reached.
        On Error GoTo EH2

        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Title")

        chkShowSysTray.Text = FTApplication.GetLocalizedText(Me.Name, "chkShowSysTray")
        chkUpdateReports.Text = FTApplication.GetLocalizedText(Me.Name, "chkUpdateReports")
        chkUnreadItems.Text = FTApplication.GetLocalizedText(Me.Name, "chkUnreadItems")
        chkCheckFolder.Text = FTApplication.GetLocalizedText(Me.Name, "chkCheckFolder")

        chkFreeBusy.Text = FTApplication.GetLocalizedText(Me.Name, "chkFreeBusy")
        chkAutoAddUsersFromCalendar.Text = FTApplication.GetLocalizedText(Me.Name, "chkAutoAddUsersFromCalendar")

        chkDisableBodyText.Text = FTApplication.GetLocalizedText(Me.Name, "chkDisableBodyText")
        chkAddSubjectText.Text = FTApplication.GetLocalizedText(Me.Name, "chkAddSubjectText")
        chkAttchExt.Text = FTApplication.GetLocalizedText(Me.Name, "chkAttchExt")
        chkDuplicate.Text = FTApplication.GetLocalizedText(Me.Name, "chkDuplicate")
        chkDebug.Text = FTApplication.GetLocalizedText(Me.Name, "chkDebug")

        chkUsePassword.Text = FTApplication.GetLocalizedText(Me.Name, "chkUsePassword")

        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")
        Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4")
        Label5.Text = FTApplication.GetLocalizedText(Me.Name, "Label5")

        Label6.Text = FTApplication.GetLocalizedText(Me.Name, "Label6")
        Label7.Text = FTApplication.GetLocalizedText(Me.Name, "Label7")
        Label8.Text = FTApplication.GetLocalizedText(Me.Name, "Label8")

        Label9.Text = FTApplication.GetLocalizedText(Me.Name, "Label9")

        Label10.Text = FTApplication.GetLocalizedText(Me.Name, "Label10")

        Label11.Text = FTApplication.GetLocalizedText(Me.Name, "Label11")
        Label12.Text = FTApplication.GetLocalizedText(Me.Name, "Label12_exp")

        ' acSuperImposed hides the activation label and button; -100 shows them; any other state
        ' leaves them as designed.
        If FTApplication.Zip.ActivationState = SecurityEdition.eActivationState.acSuperImposed Then
            Label12.Visible = False
            cmdActivate.Visible = False
        ElseIf FTApplication.Zip.ActivationState = -100 Then
            Label12.Visible = True
            cmdActivate.Visible = True
        End If

        cmdBrowse.Text = FTApplication.GetLocalizedText(Me.Name, "cmdBrowse")
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")
        cmdAdd.Text = FTApplication.GetLocalizedText(Me.Name, "cmdAdd")
        cmdRemove.Text = FTApplication.GetLocalizedText(Me.Name, "cmdRemove")
        cmdBrowseAccount.Text = FTApplication.GetLocalizedText(Me.Name, "cmdBrowseAccount")
        cmdDefaultPassword.Text = FTApplication.GetLocalizedText(Me.Name, "cmdDefaultPassword")
        cmdActivate.Text = FTApplication.GetLocalizedText(Me.Name, "cmdActivate")

        TabControl1.TabPages(0).Text = FTApplication.GetLocalizedText(Me.Name, "TabControl1")
        TabControl1.TabPages(1).Text = FTApplication.GetLocalizedText(Me.Name, "TabControl2")
        TabControl1.TabPages(2).Text = FTApplication.GetLocalizedText(Me.Name, "TabControl3")
        TabControl1.TabPages(3).Text = FTApplication.GetLocalizedText(Me.Name, "TabControl4")

        lvFBUsers.Columns(0).Text = FTApplication.GetLocalizedText(Me.Name, "lvFBUsers1")
        lvFBUsers.Columns(1).Text = FTApplication.GetLocalizedText(Me.Name, "lvFBUsers2")
        ' Removing tab page 1 here comes after its caption was set, and matches the title that
        ' cmdOK uses to skip saving the user list.
        If FTApplication.Title = "ShareContacts" Then TabControl1.TabPages.RemoveAt(1)

        Call FTHelper.ShowForm(Me)

        Exit Sub

EH2:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_Form_Load()", " Error when loading text at Line = " & Erl())
        Exit Sub

EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_Form_Load()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Refills the list from a new FB instance. GetAllUsers returns a 1-based two-column array:
    ''' column 1 becomes the row text and column 2 the address subitem. No stored users leaves the
    ''' list empty but FB still created.
    ''' </summary>
    Private Sub LoadFBList()

        Dim u As Short
        Dim oItem As System.Windows.Forms.ListViewItem
        Dim UsersList(,) As String

        On Error GoTo EH

        lvFBUsers.Items.Clear()

        FB = New FTFreeBusy

        ' Check def free busy user count
        If FB.CountUsers = 0 Then Exit Sub

        UsersList = FB.GetAllUsers(FB.CountUsers)

        For u = 1 To FB.CountUsers
            oItem = lvFBUsers.Items.Add(UsersList(u, 1))
            oItem.SubItems.Add(UsersList(u, 2))
        Next

        oItem = Nothing

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_LoadFBList()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Syncs FB with the list. An empty list removes every stored user by address. Otherwise each
    ''' row is added, then any stored address matching no row, case-insensitively, is removed. For
    ''' example stored {a, b} and list {a, c}: a and c are added, then b has no row and is removed.
    ''' </summary>
    Private Sub SaveFBList()

        Dim i As Short
        Dim u As Short
        Dim j As Short
        Dim UsersList(,) As String
        Dim bExist As Boolean

        On Error GoTo EH

        ' if list is empty, but there are existing users
        If lvFBUsers.Items.Count = 0 And FB.CountUsers <> 0 Then
            j = FB.CountUsers()
            UsersList = FB.GetAllUsers(j)

            For i = 1 To j
                FB.RemoveUser(UsersList(i, 2))
            Next
        Else
            ' Add users before checking for deleted users
            j = lvFBUsers.Items.Count
            For i = 0 To j - 1
                FB.AddNewUser(lvFBUsers.Items(i).Text, lvFBUsers.Items(i).SubItems(1).Text, Today, 0)
            Next

            ' Check if any user was deleted and remove it from free busy users table
            j = FB.CountUsers()
            UsersList = FB.GetAllUsers(j)

            For i = 1 To j
                For u = 0 To lvFBUsers.Items.Count - 1
                    If StrComp(UsersList(i, 2), lvFBUsers.Items(u).SubItems(1).Text, CompareMethod.Text) = 0 Then
                        bExist = True
                        Exit For
                    End If
                Next

                If Not bExist Then
                    FB.RemoveUser(UsersList(i, 2))
                End If

                ' Reset for each stored user, so a match for one does not carry over to the next.
                bExist = False
            Next
        End If

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_SaveFBList()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Names over 29 characters become their first 26 plus "...", 29 in all, with the full name as
    ''' tooltip; a 35-character name shows 26 characters and the dots. Names of 29 or fewer are
    ''' shown whole with no tooltip.
    ''' </summary>
    Private Sub SettxtAccount(ByVal Account As String)

        On Error GoTo EH

        If Len(Account) > 29 Then
            ToolTip1.SetToolTip(txtAccount, Account)
            Account = Account.Substring(0, 26) & "..."
        Else
            ToolTip1.SetToolTip(txtAccount, "")
        End If

        txtAccount.Text = Account
        ' Repaints at once so the new account text shows while other work runs.
        Me.Refresh()

        Exit Sub
EH:
        FTErrorLogger.Log(Err, Err.Description, "frmOptions_SettxtAccount()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Remove is enabled only while at least one row is selected.
    ''' </summary>
    Private Sub lvFBUsers_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvFBUsers.ItemSelectionChanged
        Try
            If lvFBUsers.SelectedItems.Count = 0 Then
                cmdRemove.Enabled = False
            Else
                cmdRemove.Enabled = True
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
End Class
