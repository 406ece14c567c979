' Runs a modal dialog that asks which past period of changes to resend for one folder, and whether
' to limit it to future items, then hands the choice back through public fields. The caller sets
' txtEntryID, txtStoreID and FirstSend before showing the form, because Load reads them to build
' the title and to decide whether Cancel is allowed. Load also localizes the captions and fills
' cmbPeriod in the same order that cmdResend_Click's Select Case expects. On Resend the chosen
' period becomes dtChangedFrom, and DialogResult OK closes the dialog; Cancel leaves bResend
' False.
Option Strict Off
Option Explicit On
Public Class frmCalendarFilter

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Folder entry ID and store ID; Load passes both to GetFolderFromID only to show the folder
    ''' name in the caption.
    ''' </summary>
    Public txtEntryID As String
    Public txtStoreID As String
    ''' <summary>
    ''' Set only by cmdResend_Click, as Now minus the chosen period; it keeps its previous value if
    ''' no period is selected.
    ''' </summary>
    Public dtChangedFrom As Date
    Public bOnlyFuture As Boolean
    ''' <summary>
    ''' True only after Resend; Load and Cancel reset it to False, so the caller can test it instead
    ''' of DialogResult.
    ''' </summary>
    Public bResend As Boolean
    ''' <summary>
    ''' Read only in Load, so FirstSend must be assigned before the form is shown.
    ''' </summary>
    Private m_bFirstSend As Boolean

    ''' <summary>
    ''' The period list starts disabled at Load and becomes usable only once this box is checked.
    ''' </summary>
    Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
        On Error Resume Next
        If Check1.CheckState = CheckState.Checked Then
            cmbPeriod.Enabled = True
        Else
            cmbPeriod.Enabled = False
        End If

    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrHandler
        bResend = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Exit Sub
ErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmCalendarFilter_cmdCancel_Click()", " Line = " & Erl)
    End Sub

    Private Sub cmdResend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResend.Click
        On Error GoTo ErrHandler
        ' Index order matches the Items.Add order in Load: 0–5 are 1–6 days, 6–8 are 1–3 weeks,
        ' 9–12 are 1, 2, 3 and 6 months, 13 is one year, and 14 goes back 200 years, which in
        ' practice takes in all changes. For example, index 7 gives Now minus two weeks, which is
        ' 14 days. A SelectedIndex of -1 matches no case.
        Select Case cmbPeriod.SelectedIndex
            Case 0
                dtChangedFrom = DateAdd(DateInterval.Day, -1, Now)
            Case 1
                dtChangedFrom = DateAdd(DateInterval.Day, -2, Now)
            Case 2
                dtChangedFrom = DateAdd(DateInterval.Day, -3, Now)
            Case 3
                dtChangedFrom = DateAdd(DateInterval.Day, -4, Now)
            Case 4
                dtChangedFrom = DateAdd(DateInterval.Day, -5, Now)
            Case 5
                dtChangedFrom = DateAdd(DateInterval.Day, -6, Now)
            Case 6
                dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -1, Now)
            Case 7
                dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -2, Now)
            Case 8
                dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -3, Now)
            Case 9
                dtChangedFrom = DateAdd(DateInterval.Month, -1, Now)
            Case 10
                dtChangedFrom = DateAdd(DateInterval.Month, -2, Now)
            Case 11
                dtChangedFrom = DateAdd(DateInterval.Month, -3, Now)
            Case 12
                dtChangedFrom = DateAdd(DateInterval.Month, -6, Now)
            Case 13
                dtChangedFrom = DateAdd(DateInterval.Year, -1, Now)
            Case 14
                dtChangedFrom = DateAdd(DateInterval.Year, -200, Now)
        End Select
        If Check1.CheckState = CheckState.Checked Then
            bOnlyFuture = True
        Else
            bOnlyFuture = False
        End If
        bResend = True
        ' Setting DialogResult on a form shown with ShowDialog closes it, and the result goes back
        ' to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub
ErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmCalendarFilter_cmdResend_Click()", " Line = " & Erl)
    End Sub

    Private Sub frmCalendarFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim TempFolder As Redemption.RDOFolder = Nothing
        On Error GoTo ErrHandler
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
        cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
        Check1.Text = FTApplication.GetLocalizedText(Me.Name, "Check1.Caption")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "optAllFuture.Caption")
        cmbPeriod.Items.Clear()

        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod1"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod2"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod3"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod4"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod5"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod6"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod7"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod8"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod9"))

        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod10"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod11"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod12"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod13"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod14"))
        cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod15"))
        ' The default of 11 is the three-month entry.
        cmbPeriod.SelectedIndex = 11
        bResend = False
        ' From here on, errors are skipped instead of logged. If the folder lookup fails,
        ' TempFolder stays Nothing, the caption assignment is skipped, and the rest of Load still
        ' runs.
        On Error Resume Next
        TempFolder = FTApplication.RDOSession.GetFolderFromID(txtEntryID, txtStoreID)
        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption") & " " & TempFolder.Name
        TempFolder = Nothing
        ' Both branches show the same text. On a first send, Cancel is disabled so the user can
        ' only close with Resend.
        If m_bFirstSend = True Then
            lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
            cmdCancel.Enabled = False
        Else
            lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
            cmdCancel.Enabled = True
        End If

        cmbPeriod.Enabled = False
        Exit Sub
ErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmCalendarFilter_Form_Load()", " Line = " & Erl)
    End Sub

    ''' <summary>
    ''' Write-only; it has effect only when set before Load runs.
    ''' </summary>
    Public WriteOnly Property FirstSend() As Boolean
        Set(value As Boolean)
            On Error GoTo ErrHandler
            m_bFirstSend = value
            Exit Property
ErrHandler:
            FTErrorLogger.Log(Err, Err.Description, "frmCalendarFilter_FirstSend()", " Line = " & Erl)
        End Set
    End Property
End Class
