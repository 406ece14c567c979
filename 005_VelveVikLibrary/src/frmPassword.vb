' Collects a password and its retype through a modal dialog, for either the master password or a
' folder password, with captions drawn from localized text. A caller invokes Init. Init sets the
' caption and any prefill, shows the dialog, and reads both boxes once the dialog closes. It
' returns True only for a new, matching, non-empty entry, which it keeps in m_sPassword for the
' Password property. The text-changed handlers keep OK enabled only while both boxes match and are
' non-empty, and Enter in either box acts as OK. Errors are logged with the routine name rather
' than raised.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Redemption
Imports JaldaRel.Utils.Localization

Public Class frmPassword
	
	''' <summary>
	''' Set only by Cancel; Init checks it after the dialog returns so it can skip reading the
	''' boxes.
	''' </summary>
	Private m_bCancel As Boolean
	''' <summary>
	''' Filled only by Init on a valid new entry, so Password returns Nothing after a cancel or an
	''' unchanged entry.
	''' </summary>
	Private m_sPassword As String
	
	''' <summary>
	''' Chooses which captions Init uses and where it looks for an existing password.
	''' </summary>
	Public Enum ePwdType
		MasterPassword = 1
		FolderPassword = 2
	End Enum
	
	Public ReadOnly Property Password() As String
		Get
            On Error GoTo ErrorHandler

            Return m_sPassword

ErrorHandler:

            FTErrorLogger.Log(Err(), Err.Description, "frmPassword_Password()", "Line = " & Erl())

		End Get
	End Property

	
	''' <summary>
	''' Setting DialogResult closes the modal dialog and hands control back to Init after
	''' ShowDialog.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error Resume Next
		
		'End the dialog
		m_bCancel = True
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		On Error GoTo ErrorHandler
		
		FTApplication.Activation.LorlaRel.ShowContextHelp("Security_Pack.htm")
        Exit Sub
		
ErrorHandler: 
		FTErrorLogger.Log(Err(), Err.Description, "frmPassword_cmdHelp_Click()", "Line = " & Erl())
	End Sub
	
	''' <summary>
	''' Also reached by pressing Enter in either text box; closes the dialog without validating,
	''' because Init does the checks afterwards.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error Resume Next
		
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub
	
	''' <summary>
	''' Each caption is looked up by the form's Name plus the control name, so renaming the form or
	''' a control changes the keys used.
	''' </summary>
	Private Sub frmPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrorHandler

        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")

        Exit Sub

ErrorHandler:

        FTErrorLogger.Log(Err(), Err.Description, "frmPassword_Form_Load()", "Line = " & Erl())

    End Sub

	''' <summary>
	''' Returns False on cancel, on error, or when the entry is unchanged. oFolder must be supplied
	''' for FolderPassword because its Name is read; if it is Nothing, the error is logged, the form
	''' is closed and False is returned.
	''' </summary>
	Public Function Init(ByRef PasswordType As ePwdType, Optional ByRef oFolder As RDOFolder = Nothing, Optional ByRef sPWD As String = "") As Boolean
		On Error GoTo ErrorHandler
		
		If PasswordType = ePwdType.MasterPassword Then
            Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Me.Caption_Master")
            Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1_Master")


			' A non-empty stored master password means one exists, so both boxes get the same
			' fixed text, fully selected so typing replaces it, and OK starts enabled.
			If Len(FTApplication.Database.GetMasterPassword) Then
				cmdOK.Enabled = True
				txtPassword.Text = "p@$$w0rd"
				txtPassword.SelectionStart = 0
				txtPassword.SelectionLength = Len(txtPassword.Text)
				txtRePassword.Text = "p@$$w0rd"
				txtRePassword.SelectionStart = 0
				txtRePassword.SelectionLength = Len(txtPassword.Text)
			Else
				cmdOK.Enabled = False
			End If
		ElseIf PasswordType = ePwdType.FolderPassword Then
            ' The folder name is put into the localized caption after the application title; for
            ' example, "Password for [foldername]" with folder "Inbox" becomes "Password for
            ' Inbox".
            Me.Text = FTApplication.Title & Replace(FTApplication.GetLocalizedText(Me.Name, "Me.Caption_Folder"), "[foldername]", oFolder.Name)
            Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1_Folder")


			' Only the length of the caller's sPWD is used, to decide whether to prefill and
			' enable OK.
			If Len(sPWD) Then
				cmdOK.Enabled = True
				txtPassword.Text = "p@$$w0rd"
				txtPassword.SelectionStart = 0
				txtPassword.SelectionLength = Len(txtPassword.Text)
				txtRePassword.Text = "p@$$w0rd"
				txtRePassword.SelectionStart = 0
				txtRePassword.SelectionLength = Len(txtPassword.Text)
            Else
                cmdOK.Enabled = False
			End If
        End If

		' ShowDialog blocks until OK or Cancel sets the DialogResult. The form stays alive, so both text
		' boxes can still be read below.
		Me.ShowDialog()
		
		' Cancel leaves the result at its default False and returns without reaching the Close
		' call below.
		If m_bCancel = True Then
			Exit Function
		End If
		
        ' The binary comparison keeps the match case-sensitive despite Option Compare Text; both
        ' boxes must agree and be non-empty.
        If StrComp(txtPassword.Text, txtRePassword.Text, CompareMethod.Binary) = 0 And Len(txtPassword.Text) <> 0 Then
            ' If the text still equals the prefilled value, the user left it unchanged, so nothing
            ' is stored; pressing OK at once on a prefilled dialog returns False.
            If StrComp(txtPassword.Text, "p@$$w0rd", CompareMethod.Binary) <> 0 Then
                m_sPassword = txtPassword.Text
                Init = True
            End If
        End If

		Call Me.Close()
		
		Exit Function
		
ErrorHandler: 
		FTErrorLogger.Log(Err(), Err.Description, "frmPassword_Init()", "Line = " & Erl())
		
		Call Me.Close()
	End Function
	
	'UPGRADE_WARNING: Event txtPassword.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub txtPassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.TextChanged
		On Error GoTo ErrorHandler
		
		' Checking the other box's length is enough, because matching texts then make this box
		' non-empty too; "abc" against "abc" enables OK, and "abc" against "ABC" disables it.
		If Len(txtRePassword.Text) <> 0 And StrComp(txtPassword.Text, txtRePassword.Text, CompareMethod.Binary) = 0 Then
			cmdOK.Enabled = True
		Else
			cmdOK.Enabled = False
		End If
		
		Exit Sub
		
ErrorHandler: 
		FTErrorLogger.Log(Err(), Err.Description, "frmPassword_txtPassword_Change()", "Line = " & Erl())
	End Sub

	Private Sub txtPassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error GoTo ErrorHandler

        ' Enter (13) acts as clicking OK only while matching input keeps OK enabled.
        If KeyAscii = 13 And cmdOK.Enabled = True Then
            cmdOK_Click(cmdOK, New System.EventArgs())
        End If

        GoTo EventExitSub
ErrorHandler:
        FTErrorLogger.Log(Err(), Err.Description, "frmPassword_txtPassword_KeyPress()", "Line = " & Erl())
EventExitSub:
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	
	'UPGRADE_WARNING: Event txtRePassword.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub txtRePassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRePassword.TextChanged
		On Error GoTo ErrorHandler
		
		' Mirrors the txtPassword handler so that OK reflects the match whichever box changes.
		If Len(txtPassword.Text) <> 0 And StrComp(txtPassword.Text, txtRePassword.Text, CompareMethod.Binary) = 0 Then
			cmdOK.Enabled = True
		Else
			cmdOK.Enabled = False
		End If
		
		Exit Sub
		
ErrorHandler: 
		FTErrorLogger.Log(Err(), Err.Description, "frmPassword_txtRePassword_Change()", "Line = " & Erl())
	End Sub
	
	Private Sub txtRePassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtRePassword.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error GoTo ErrorHandler

        ' Same Enter behaviour as txtPassword.
        If KeyAscii = 13 And cmdOK.Enabled = True Then
            cmdOK_Click(cmdOK, New System.EventArgs())
        End If

        GoTo EventExitSub
ErrorHandler:
        FTErrorLogger.Log(Err(), Err.Description, "frmPassword_txtRePassword_KeyPress()", "Line = " & Erl())
EventExitSub:
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
