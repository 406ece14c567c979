' Shows a modal dialog that edits one folder's update options, which are stored as flags in the
' application database and keyed by the folder's entry and store IDs. Init resolves the folder
' through the RDO session and records whether the password controls apply, then shows the dialog.
' Load fills in the localized captions and reads each flag into its checkbox. The checkbox,
' password and reset handlers raise a shared dirty flag. OK writes the flags, and adds or removes
' the folder password, only when that flag is set.
#Region " * Imports statements "
Imports Redemption
#End Region

#Region " frmUpdatesOptions "
Partial Public Class frmUpdatesOptions
#Region " * Fields declaration * "
    ''' <summary>
    ''' Set by Init and cleared once ShowDialog returns, so Load and every handler below may use it
    ''' only while the dialog is open.
    ''' </summary>
    Private oFolder As Redemption.RDOFolder = Nothing
    ''' <summary>
    ''' Dirty flag; Load clears it at its end because setting checkbox states there fires the change
    ''' handlers that raise it.
    ''' </summary>
    Private m_bSave As Boolean
    ''' <summary>
    ''' True unless the caller passed bHideEncryption; it decides whether Load shows the password
    ''' section and whether OK may remove a password.
    ''' </summary>
    Private m_bEncryption As Boolean
    ''' <summary>
    ''' Password chosen for the folder; empty means none, and for an encrypted folder without its
    ''' own password Load puts the master password here.
    ''' </summary>
    Private m_sPassword As String
#End Region

#Region " * Init method * "
    Public Sub Init(ByVal folderID As String, ByVal StoreID As String, Optional ByRef bHideEncryption As Boolean = False)
        ' A failed lookup leaves oFolder as Nothing, so the dialog is simply not shown and nothing
        ' is logged.
        On Error Resume Next
        oFolder = VelveVik.Library.FTApplication.RDOSession.GetFolderFromID(folderID, StoreID)
        On Error GoTo L0
        If Not oFolder Is Nothing Then
            m_bEncryption = Not bHideEncryption
            ' Blocks until Close; Load runs inside this call, which is why oFolder must already be
            ' set.
            ShowDialog()
            oFolder = Nothing
        End If
        Exit Sub
L0:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_Init()", "Line = " & CStr(Erl))
    End Sub
#End Region

#Region " * Events handler * "

    ''' <summary>
    ''' Like the other plain checkbox handlers, it only marks the form dirty; the values are read
    ''' when OK is clicked.
    ''' </summary>
    Private Sub chkDeleteCompletely_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDeleteCompletely.CheckStateChanged
        m_bSave = True
    End Sub

    Private Sub chkDoNotDelete_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoNotDelete.CheckStateChanged
        m_bSave = True
    End Sub

    Private Sub chkDoNotInform_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoNotInform.CheckStateChanged
        m_bSave = True
    End Sub

    Private Sub chkDoNotMarkUnread_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoNotMarkUnread.CheckStateChanged
        m_bSave = True
    End Sub

    Private Sub chkIgnoreReminders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIgnoreReminders.CheckStateChanged
        m_bSave = True
    End Sub

    Private Sub chkUpdateFileAs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUpdateFileAs.CheckStateChanged
        m_bSave = True
    End Sub

    Private Sub chkUsePassword_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUsePassword.CheckStateChanged
        On Error GoTo L0

        ' Toggles rather than sets. When a branch below unchecks the box, this handler runs again,
        ' and the second toggle restores cmdPassword.Enabled while the Else branch clears
        ' m_sPassword.
        cmdPassword.Enabled = Not cmdPassword.Enabled
        If chkUsePassword.CheckState = CheckState.Checked Then
            ' A folder password is accepted only when the application title is exactly "ShareO";
            ' otherwise the box reverts.
            If FTApplication.Title <> "ShareO" Then
                MsgBox(FTApplication.GetLocalizedText("frmWizard", "wrongFTApplication.Titlemsgbox"), MsgBoxStyle.Information, FTApplication.Title)
                chkUsePassword.CheckState = CheckState.Unchecked
                Exit Sub
            End If
            ' If the zip product is not activated, the activation form must return True, or the
            ' box reverts.
            If FTApplication.Zip.ActivationState = FTZip.ZipActivationState.PRODUCT_NOT_ACTIVATED Then
                Dim ofrmActivateBuyEncrypt As New frmActivateBuyEncrypt()
                If Not ofrmActivateBuyEncrypt.Init() Then
                    chkUsePassword.CheckState = CheckState.Unchecked
                    Exit Sub
                End If
                ofrmActivateBuyEncrypt = Nothing
            End If
            ' A folder that is already encrypted keeps the password Load read for it; only an
            ' unencrypted folder prompts for a new one, starting from an empty current value.
            If Not FTApplication.Database.IsEncrypted(oFolder.EntryID, "") Then
                Dim ofrmPassword As New frmPassword()
                If ofrmPassword.Init(frmPassword.ePwdType.FolderPassword, oFolder, "") Then
                    m_sPassword = ofrmPassword.Password
                Else
                    chkUsePassword.CheckState = CheckState.Unchecked
                    m_sPassword = ""
                End If
                ofrmPassword = Nothing
            End If
        Else
            m_sPassword = ""
        End If
        ' Reached on every path that does not exit early, including a cancelled password prompt.
        m_bSave = True
        Exit Sub
L0:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_chkUsePassword_Click()", "Line = " & CStr(Erl))
    End Sub

    ''' <summary>
    ''' Closes without writing anything, whatever m_bSave holds.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error Resume Next

        FTApplication.Activation.LorlaRel.ShowContextHelp("Management_Panel_Folders_Settings.htm")
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo L0

        Dim oFolder2 As shareLite3.Folder
        ' An unchanged dialog closes with no database writes.
        If m_bSave Then
            ' The flags are written by entry ID and store ID, while Load reads them by entry ID
            ' alone.
            FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, shareLite3.sqbFolderFlags.sqbffDoNotMarkUnread, CBool(IIf(chkDoNotMarkUnread.CheckState = CheckState.Checked, True, False)))
            FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, shareLite3.sqbFolderFlags.sqbffDoNotInform, CBool(IIf(chkDoNotInform.CheckState = CheckState.Checked, True, False)))
            FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, shareLite3.sqbFolderFlags.sqbffDoNotDelete, CBool(IIf(chkDoNotDelete.CheckState = CheckState.Checked, True, False)))
            FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, shareLite3.sqbFolderFlags.sqbffDeleteCompletely, CBool(IIf(chkDeleteCompletely.CheckState = CheckState.Checked, True, False)))
            FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, shareLite3.sqbFolderFlags.sqbffIgnoreReminders, CBool(IIf(chkIgnoreReminders.CheckState = CheckState.Checked, True, False)))

            If chkUsePassword.CheckState = CheckState.Checked Then
                ' Len acts as a Boolean here, so an empty password adds nothing.
                If Len(m_sPassword) Then

                    ' If Find fails, oFolder2 stays Nothing and the password step is skipped
                    ' without logging.
                    On Error Resume Next
                    oFolder2 = FTApplication.ShareLiteSession.Folders.Find(, oFolder.EntryID, oFolder.StoreID)
                    On Error GoTo L0
                    If Not oFolder2 Is Nothing Then
                        FTApplication.Database.AddFolderPassword(m_sPassword, oFolder2.ID)
                    End If
                End If
            ElseIf m_bEncryption AndAlso FTApplication.Zip.ActivationState <> FTZip.ZipActivationState.PRODUCT_NOT_ACTIVATED Then
                ' The password is removed only when the password section was shown and the zip
                ' product is activated.
                On Error Resume Next
                oFolder2 = FTApplication.ShareLiteSession.Folders.Find(, oFolder.EntryID, oFolder.StoreID)

                On Error GoTo L0
                If Not oFolder2 Is Nothing Then
                    FTApplication.Database.RemoveFolderPassword(oFolder2.ID)
                End If
            End If

            ' Written for every folder, even when Load hid Label4 because the folder does not hold
            ' contacts.
            FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, shareLite3.sqbFolderFlags.sqbfbUpdateFileAs, CBool(IIf(chkUpdateFileAs.CheckState = CheckState.Checked, True, False)))
        End If
        ' Reset so that nothing is left marked dirty after the close.
        m_bSave = False
        oFolder2 = Nothing
        Close()
        Exit Sub
L0:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_cmdOK_Click()", "Line = " & CStr(Erl))
    End Sub

    Private Sub cmdPassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPassword.Click
        On Error GoTo L0

        Dim ofrmPassword As New frmPassword()
        ' A cancelled prompt keeps the old password, but the form is still marked dirty.
        If ofrmPassword.Init(frmPassword.ePwdType.FolderPassword, oFolder, m_sPassword) Then m_sPassword = ofrmPassword.Password
        m_bSave = True
        ofrmPassword = Nothing
        Exit Sub
L0:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_cmdPassword_Click()", "Line = " & CStr(Erl))
    End Sub

    ''' <summary>
    ''' Sets the defaults shown below but leaves chkUsePassword and the stored password untouched;
    ''' each state change also fires its handler.
    ''' </summary>
    Private Sub cmdResetDefaults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResetDefaults.Click
        On Error GoTo L0

        m_bSave = True

        chkDoNotMarkUnread.CheckState = CheckState.Unchecked
        chkDoNotInform.CheckState = CheckState.Checked
        chkDoNotDelete.CheckState = CheckState.Checked
        chkDeleteCompletely.CheckState = CheckState.Checked
        chkIgnoreReminders.CheckState = CheckState.Unchecked
        chkUpdateFileAs.CheckState = CheckState.Unchecked
        Exit Sub
L0:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_cmdResetDefaults_Click()", "Line = " & CStr(Erl))
    End Sub

    Private Sub frmUpdatesOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L0

        Me.Text = oFolder.Name & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")
        Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4")
        chkDoNotMarkUnread.Text = FTApplication.GetLocalizedText(Me.Name, "chkDoNotMarkUnread")
        chkDoNotInform.Text = FTApplication.GetLocalizedText(Me.Name, "chkDoNotInform")
        chkDoNotDelete.Text = FTApplication.GetLocalizedText(Me.Name, "chkDoNotDelete")
        chkDeleteCompletely.Text = FTApplication.GetLocalizedText(Me.Name, "chkDeleteCompletely")
        chkIgnoreReminders.Text = FTApplication.GetLocalizedText(Me.Name, "chkIgnoreReminders")
        chkUpdateFileAs.Text = FTApplication.GetLocalizedText(Me.Name, "chkUpdateFileAs")
        Label5.Text = FTApplication.GetLocalizedText(Me.Name, "Label5")
        chkUsePassword.Text = FTApplication.GetLocalizedText(Me.Name, "chkUsePassword")
        cmdPassword.Text = FTApplication.GetLocalizedText(Me.Name, "cmdPassword")


        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
        cmdResetDefaults.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResetDefaults")
        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")

        On Error GoTo L1
        chkDoNotMarkUnread.CheckState = IIf(FTApplication.Database.GetFlag(oFolder.EntryID, shareLite3.sqbFolderFlags.sqbffDoNotMarkUnread), CheckState.Checked, CheckState.Unchecked)
        chkDoNotInform.CheckState = IIf(FTApplication.Database.GetFlag(oFolder.EntryID, shareLite3.sqbFolderFlags.sqbffDoNotInform), CheckState.Checked, CheckState.Unchecked)
        chkDoNotDelete.CheckState = IIf(FTApplication.Database.GetFlag(oFolder.EntryID, shareLite3.sqbFolderFlags.sqbffDoNotDelete), CheckState.Checked, CheckState.Unchecked)
        chkDeleteCompletely.CheckState = IIf(FTApplication.Database.GetFlag(oFolder.EntryID, shareLite3.sqbFolderFlags.sqbffDeleteCompletely), CheckState.Checked, CheckState.Unchecked)
        chkIgnoreReminders.CheckState = IIf(FTApplication.Database.GetFlag(oFolder.EntryID, shareLite3.sqbFolderFlags.sqbffIgnoreReminders), CheckState.Checked, CheckState.Unchecked)

        ' With encryption hidden, the password controls keep their designer state and only the
        ' layout changes.
        If m_bEncryption Then
            If FTApplication.Database.IsEncrypted(oFolder.EntryID, "") Then
                ' The folder's own password is tried first; when it is empty, the master password
                ' is used and chkUsePassword is disabled so it can't be toggled.
                m_sPassword = FTApplication.Database.GetFolderPassword("", oFolder.EntryID, oFolder.StoreID)
                lblPasswordType.Text = FTApplication.GetLocalizedText(Me.Name, "lblPasswordType_fold")
                If Len(m_sPassword) = 0 Then
                    m_sPassword = FTApplication.Database.GetMasterPassword
                    lblPasswordType.Text = FTApplication.GetLocalizedText(Me.Name, "lblPasswordType_def")
                    chkUsePassword.Enabled = False
                End If
                ' Checked only while the zip product is activated; this fires
                ' chkUsePassword_CheckStateChanged, which toggles cmdPassword, so the next line
                ' sets its state outright.
                chkUsePassword.CheckState = IIf(FTApplication.Zip.ActivationState <> FTZip.ZipActivationState.PRODUCT_NOT_ACTIVATED, CheckState.Checked, CheckState.Unchecked)
                cmdPassword.Enabled = (chkUsePassword.CheckState = CheckState.Checked)
                lblPasswordType.Visible = True
            Else
                ' Setting Unchecked on an already unchecked box raises no event.
                chkUsePassword.CheckState = CheckState.Unchecked
                cmdPassword.Enabled = False
                lblPasswordType.Visible = False
            End If
        Else
            Label5.Visible = False
            ' Moves Label4 up to 3840 twips, converted to pixels, to fill the space left by the
            ' hidden Label5.
            Label4.Top = CInt(FTHelper.TwipsToPixelsY(3840))
        End If

        ' The File As option applies to contact folders only.
        If oFolder.DefaultItemType <> Redemption.rdoItemType.olContactItem Then Label4.Visible = False
        chkUpdateFileAs.CheckState = IIf(FTApplication.Database.GetFlag(oFolder.EntryID, shareLite3.sqbFolderFlags.sqbfbUpdateFileAs), CheckState.Checked, CheckState.Unchecked)
        ' Cancels the m_bSave raised by the handlers fired above, so OK writes only when the user
        ' has changed something.
        m_bSave = False
        Exit Sub
L0:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_Form_Load()", "Can't load strings. Line = " & CStr(Erl))
        ' Keeps the L0 path from falling through into the L1 logging.
        Exit Sub
L1:
        VelveVik.Library.FTErrorLogger.Log(Err, Err.Description, "frmUpdatesOptions_Form_Load()", "Line = " & CStr(Erl))
    End Sub

#End Region
End Class
#End Region
