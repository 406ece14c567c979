' Collects a password before an invitation is accepted, or, when the trial has expired, offers
' activation instead of password entry. The caller invokes Init, which shows the form and waits by
' pumping messages until the Closing handler sets m_bClosed, so Init returns only after the form
' has closed. The caller then reads OK and Password. Load chooses which labels and controls to
' show from the trial flag passed to Init. Most handlers log errors through FTErrorLogger instead
' of raising them.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class frmPasswordAccept
	'Purpose: This form retrieves the users password before they can accept an invitation.
Private m_sFolderName As String 'the name of the folder we are backing up
Private m_sPassword As String 'Stores current password entered
Private m_bOK As Boolean 'false  = Cancel pressed by user
Private m_bTrialExpired As Boolean 'true = trial is expired
Private m_bClosed As Boolean ' Form has closed

Public ReadOnly Property Password() As String
	Get
		On Error Resume Next
		Password = m_sPassword
	End Get
End Property

Public ReadOnly Property OK() As Boolean
	Get
		On Error Resume Next
		OK = m_bOK
	End Get
End Property

''' <summary>
''' Both fields are stored before Show because showing the form raises Load, which reads them. The
''' loop then blocks the caller with 100 ms sleeps and DoEvents so the form stays responsive while
''' it waits.
''' </summary>
Public Sub Init(ByRef sFolderName As String, Optional ByRef bTrialExpired As Boolean = False)
	On Error GoTo ErrorHandler
	
	m_bTrialExpired = bTrialExpired
	m_sFolderName = sFolderName
	
	Me.Show()
	' The flag is cleared before the loop so the wait lasts until a Closing event occurs after
	' this point.
	m_bClosed = False
	Do While Not m_bClosed
		System.Threading.Thread.Sleep(100)
		System.Windows.Forms.Application.DoEvents()
	Loop 
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_Init()", "Line = " & Erl())
	
End Sub

Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click
	On Error GoTo ErrorHandler
	
	' The text is copied into the field before Close so it can still be read through Password
	' after the form is gone.
	m_sPassword = txtPassword.Text
	m_bOK = True
	Me.Close()
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_cmdAccept_Click()", "Line = " & Erl())
	
End Sub

Private Sub cmdAcceptLater_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAcceptLater.Click
	On Error GoTo ErrorHandler
	
	' m_bOK keeps its default of False, so the caller sees the same result as cancelling.
	Me.Close()
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_cmdAcceptLater_Click()", "Line = " & Erl())
	
End Sub

Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
	On Error GoTo ErrorHandler
	
	FTApplication.Zip.ShowActivate()
	' OK becomes True here although no password is stored, so callers in the expired mode get OK
	' without a password having been set.
	m_bOK = True
	Me.Close()
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_cmdActivate_Click()", "Line = " & Erl())
	
End Sub

Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
	On Error GoTo ErrorHandler
	
	FTApplication.Activation.LorlaRel.ShowContextHelp("Security_Pack.htm")
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_cmdHelp_Click()", "Line = " & Erl())
	
End Sub

Private Sub frmPasswordAccept_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
	On Error GoTo ErrorHandler
	
	' The "[Foldername]" placeholder in the localized caption is replaced with the folder name
	' given to Init. For example, folder "Docs" turns "Accept [Foldername]" into "Accept Docs",
	' which is then prefixed by the application title.
	Me.Text = FTApplication.Title & Replace(FTApplication.GetLocalizedText(Me.Name, "Me.Caption"), "[Foldername]", m_sFolderName)
	
	'localize buttons
	cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
	cmdAcceptLater.Text = FTApplication.GetLocalizedText(Me.Name, "cmdAcceptLater")
	' Normal mode shows password entry and the Accept button. Expired mode hides both, shows
	' Label4 and the Activate button, and uses the "_exp" text variants.
	If Not m_bTrialExpired Then 
		'localize labels
		Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
		Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2")
		Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")
		cmdAccept.Text = FTApplication.GetLocalizedText(Me.Name, "cmdAccept")
		Label4.Visible = False
		cmdActivate.Visible = False
	Else
		'localize labels
		Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1_exp")
		Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3_exp")
		Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4")
		cmdActivate.Text = FTApplication.GetLocalizedText(Me.Name, "cmdActivate")
		Label2.Visible = False
		cmdAccept.Visible = False
		txtPassword.Visible = False
		Label4.Visible = True
		cmdActivate.Visible = True
	End If
	' Accept starts disabled in both modes. The TextChanged handler enables it once text is
	' present.
	cmdAccept.Enabled = False
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_Form_Load()", "Line = " & Erl())
	
End Sub

Private Sub frmPasswordAccept_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
	Dim Cancel As Short = eventArgs.Cancel
	On Error Resume Next
	
	' Signal that the form has closed
	m_bClosed = True
	' The original cancel value is written back unchanged, so this handler never vetoes the close.
	eventArgs.Cancel = Cancel
	
End Sub

Private Sub txtPassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.TextChanged
	On Error GoTo ErrorHandler
	
	' Len returns 0 for an empty box, which VB treats as False. Any nonzero length counts as True,
	' so a single character enables Accept.
	If Len(txtPassword.Text) Then
		cmdAccept.Enabled = True
	Else
		cmdAccept.Enabled = False
	End If
	
	Exit Sub
	
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_txtPassword_Change()", "Line = " & Erl())
	
End Sub

Private Sub txtPassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
	On Error GoTo ErrorHandler
	
	' Enter (character 13) submits through the same path as clicking Accept, and only while Accept
	' is enabled.
	If KeyAscii = 13 And cmdAccept.Enabled = True Then
		Call cmdAccept_Click(cmdAccept, New System.EventArgs())
	End If
	
	GoTo EventExitSub
ErrorHandler: 
	FTErrorLogger.Log(Err, Err.Description, "frmPasswordAccept_txtPassword_KeyPress()", "Line = " & Erl())
EventExitSub:
	
	If KeyAscii = 0 Then
		eventArgs.Handled = True
	End If
End Sub
End Class
