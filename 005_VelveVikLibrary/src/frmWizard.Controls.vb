' Declares the wizard form's controls and handles its encryption checkbox, password button and
' sync-cancel button. Checking encryption runs a chain of checks: a wrong application title or a
' failed activation unchecks the box. Otherwise, if the folder is not already encrypted, a
' password dialog stores the entered password in m_sPassword. The password button reopens that
' dialog with the current password. Cancelling sync unsubscribes the sender and reruns Init to
' refresh the form. Each handler logs exceptions through FTErrorLogger instead of letting them
' propagate.
Imports Redemption

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents BackGround As System.Windows.Forms.Panel
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents pbIcon As System.Windows.Forms.PictureBox
    Public WithEvents tLink As System.Windows.Forms.Label
    Public WithEvents txtPath As System.Windows.Forms.Label
    Public WithEvents cmdFinish As System.Windows.Forms.Button
    Public WithEvents picNav As System.Windows.Forms.Panel
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents imgLeft As System.Windows.Forms.PictureBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmbRights As System.Windows.Forms.ComboBox
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents chkAdvanced As System.Windows.Forms.CheckBox
    Public WithEvents cmdFilters As System.Windows.Forms.Button
    Public WithEvents chkBlankApp As System.Windows.Forms.CheckBox
    Public WithEvents chkPrivatePersonal As System.Windows.Forms.CheckBox
    Public WithEvents chkAttachments As System.Windows.Forms.CheckBox
    Public WithEvents chkNotesAndComments As System.Windows.Forms.CheckBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdPassword As System.Windows.Forms.Button
    Public WithEvents chkEncryption As System.Windows.Forms.CheckBox
    Public WithEvents chkBirthdaysAndAnniversaries As System.Windows.Forms.CheckBox
    Public WithEvents chkHolidays As System.Windows.Forms.CheckBox
    Public WithEvents chkSubFolders As System.Windows.Forms.CheckBox
    Public WithEvents chkPrivateByDefault As System.Windows.Forms.CheckBox
    Public WithEvents cmdUpdatesOptions0 As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents chkSendReceive As System.Windows.Forms.CheckBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents cmdCancelSync As System.Windows.Forms.Button
    Public WithEvents cmdUpdatesOptions1 As System.Windows.Forms.Button
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label

    ''' <summary>
    ''' Declared WithEvents so that the form can handle events raised by the wizard progress bar.
    ''' </summary>
    Private WithEvents ManageWizardProgressBar As FTWizardProgressBar

#Region "Encryption"
    Private Sub chkEncryption_CheckStateChanged(ByVal eventSender As System.Object,
                                            ByVal eventArgs As System.EventArgs) _
                                            Handles chkEncryption.CheckStateChanged
        Try
            ' This line flips the enabled state rather than setting it from the checkbox. Each
            ' uncheck done in code below raises CheckStateChanged again, so the handler re-enters,
            ' flips the button a second time and runs the Else branch, which clears m_sPassword.
            cmdPassword.Enabled = Not cmdPassword.Enabled
            If chkEncryption.CheckState = CheckState.Checked Then
                ' Encryption is accepted only when Title equals "ShareO". For any other title the
                ' user sees a message and the box reverts to unchecked.
                If Title <> "ShareO" Then
                    MsgBox(GetLocalizedText(Me.Name, "wrongFTApplication.Titlemsgbox"), MsgBoxStyle.Information, Title)
                    chkEncryption.CheckState = CheckState.Unchecked
                    Exit Sub
                ElseIf Zip.ActivationState = -100 Then
                    Dim frmActivate As New frmActivateBuyEncrypt
                    If Not frmActivate.Init() Then
                        chkEncryption.CheckState = CheckState.Unchecked
                        Exit Sub
                    End If
                    frmActivate = Nothing
                End If
                ' A password is requested only for a folder that is not yet encrypted. For an
                ' already encrypted folder, m_sPassword is left as it was.
                If Not Database.IsEncrypted(m_oFolder.EntryID, "") Then
                    Dim frmPwd As New frmPassword
                    ' A True return from Init means the dialog was accepted, so the password is
                    ' read back from it. A False return unchecks the box, which re-enters this
                    ' handler, and m_sPassword is cleared.
                    If frmPwd.Init(frmPassword.ePwdType.FolderPassword, m_oFolder, "") Then
                        m_sPassword = frmPwd.Password
                    Else
                        chkEncryption.CheckState = CheckState.Unchecked
                        m_sPassword = ""
                    End If
                    frmPwd = Nothing
                End If
            Else
                ' Clearing the password on uncheck means no stale password outlives the encryption
                ' choice.
                m_sPassword = ""
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#End Region

    ' Manage sync
    Private Sub cmdCancelSync_Click(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) Handles cmdCancelSync.Click
        Try
            ' Init reloads the form only when Unsubscribe reports success. It uses the folder's
            ' EntryID and StoreID, so the controls show the unsubscribed state. After a failed
            ' unsubscribe the form stays as it is.
            If FTHelper.Unsubscribe(m_oFolder.EntryID, m_sSenderEmail) Then
                Init(m_oFolder.EntryID, m_oFolder.StoreID)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#Region "Password"
    Private Sub cmdPassword_Click(ByVal eventSender As System.Object,
                              ByVal eventArgs As System.EventArgs) _
                             Handles cmdPassword.Click
        Try
            Dim frmPwd As New frmPassword
            ' The dialog is seeded with the current m_sPassword. If it is not accepted, the
            ' existing password is kept unchanged.
            If frmPwd.Init(frmPassword.ePwdType.FolderPassword, m_oFolder, m_sPassword) Then
                m_sPassword = frmPwd.Password
            End If
            frmPwd = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#End Region

#Region "filterCriterias"
    ''' <summary>
    ''' A field of the form's own type, declared WithEvents so that its events can be handled here.
    ''' </summary>
    Private WithEvents filterHandler As frmWizard
#End Region
End Class
