' A modal dialog lets the user choose how tasks in one folder are resent, optionally filtered by
' status. The caller sets txtEntryID, txtStoreID and FirstSend before showing it; Load then
' localizes captions, names the folder in the title and, on a first send, disables Cancel. The
' Resend button copies the check boxes into the public Boolean fields and closes with OK, while
' Cancel closes with Cancel. The caller reads bResend and the filter fields afterwards.
Option Strict Off
Option Explicit On

Imports JaldaRel.Utils.Localization
Imports Redemption

Partial Public Class frmTasksFilter
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
    InitializeComponent()
	End Sub
#End Region 

  ''' <summary>
  ''' Entry and store IDs of the folder whose name goes into the title; the caller must set them
  ''' before Load runs.
  ''' </summary>
  Public txtEntryID As String
  Public txtStoreID As String

  Public bFilterByModified As Boolean
  Public dtChangedFrom As Date

  Public bFilterByStatus As Boolean

  Public bCompleted As Boolean
  Public bNotStarted As Boolean
  Public bInProgress As Boolean
  Public bDeferred As Boolean

	''' <summary>
	''' Set only through the FirstSend property; when True, Load disables Cancel and shows the
	''' alternate information text.
	''' </summary>
	Private m_bFirstSend As Boolean
  Public bResend As Boolean

  Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
    On Error GoTo err_l
    
    bResend = False
    DialogResult = System.Windows.Forms.DialogResult.Cancel

    Exit Sub
err_l:
    FTErrorLogger.Log(Err, Err.Description, "frmTasksFilter_cmdCancel_Click()", " Line = " & Erl)
  End Sub

  Private Sub cmdResend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResend.Click
    On Error GoTo err_l

    ' Always True on resend, whatever the check boxes say; status filtering depends on chkFilter
    ' alone.
    bFilterByModified = True
    bFilterByStatus = (chkFilter.CheckState = CheckState.Checked)
    bCompleted = (chkCompleted.CheckState = CheckState.Checked)
    bNotStarted = (chkNotStarted.CheckState = CheckState.Checked)
    bInProgress = (chkInProgress.CheckState = CheckState.Checked)
    bDeferred = (chkDeferred.CheckState = CheckState.Checked)

    bResend = True
    ' The DialogResult keeps the form and its fields alive for the caller to read.
    DialogResult = System.Windows.Forms.DialogResult.OK

    Exit Sub
err_l:
    FTErrorLogger.Log(Err, Err.Description, "frmTasksFilter_cmdResend_Click()", " Line = " & Erl)
  End Sub

  Private Sub frmTasksFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    Dim objRDOFolder As RDOFolder = Nothing
    On Error GoTo err_l

    chkDeferred.Text = FTApplication.GetLocalizedText(Me.Name, "chkDeferred.Caption")
    chkInProgress.Text = FTApplication.GetLocalizedText(Me.Name, "chkInProgress.Caption")
    chkNotStarted.Text = FTApplication.GetLocalizedText(Me.Name, "chkNotStarted.Caption")
    chkCompleted.Text = FTApplication.GetLocalizedText(Me.Name, "chkCompleted.Caption")
    chkFilter.Text = FTApplication.GetLocalizedText(Me.Name, "chkFilter.Caption")
    cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
    cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
    Label3.Text = FTApplication.GetLocalizedText(Me.Name, "chkResend.Caption")
    lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")

    ' Reset here so that closing the dialog without either button leaves bResend False.
    bResend = False

    ' From here on errors are skipped. If the folder lookup fails, objRDOFolder stays Nothing and
    ' the title line is skipped, but the first-send setup below still runs.
    On Error Resume Next
    objRDOFolder = FTApplication.RDOSession.GetFolderFromID(txtEntryID, txtStoreID)
    Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption") & " " & objRDOFolder.Name
    objRDOFolder = Nothing

    If m_bFirstSend = True Then
      lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption2")
      cmdCancel.Enabled = False
    Else
      lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
      cmdCancel.Enabled = True
    End If

    Exit Sub
err_l:
    FTErrorLogger.Log(Err, Err.Description, "frmTasksFilter_Form_Load()", " Line = " & Erl)
  End Sub

  Public WriteOnly Property FirstSend() As Boolean
    Set(ByVal Value As Boolean)
      On Error GoTo err_l

      m_bFirstSend = Value

      Exit Property
err_l:
      FTErrorLogger.Log(Err, Err.Description, "frmTasksFilter_FirstSend()", " Line = " & Erl)
    End Set
  End Property

End Class
