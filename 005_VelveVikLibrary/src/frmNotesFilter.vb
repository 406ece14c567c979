''' <summary>
''' Lets the user choose a start date for changes and reports the choice back through public fields.
''' The caller sets txtEntryID, txtStoreID and FirstSend before showing the form. Load fills the
''' period list with fourteen localized entries, selects index 11, and adds the folder's name to the
''' title. Changing the period moves the date picker to the matching start date. The resend button
''' computes dtChangedFrom from the same index, sets bFilterByModified and bResend, and closes with
''' OK. Cancel clears bResend and closes with Cancel.
''' </summary>
Public Class frmNotesFilter
    ''' <summary>
    ''' Used with txtStoreID in Load to look up the folder whose name goes in the title, so both
    ''' must be set before the form loads.
    ''' </summary>
    Public txtEntryID As String
    Public txtStoreID As String
    ''' <summary>
    ''' Filled only by cmdResend_Click. For the custom entry it holds midnight of the picked day.
    ''' </summary>
    Public dtChangedFrom As Date
    Public bFilterByModified As Boolean
    Public bResend As Boolean
    ''' <summary>
    ''' Set through FirstSend and read only in Load. When True, the Cancel button is disabled.
    ''' </summary>
    Private m_bFirstSend As Boolean

    Private Sub cmbPeriod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPeriod.SelectedIndexChanged
        On Error GoTo ErrorHandler
        Label1.Visible = True
        Label2.Visible = True
        dtpFromDate.Visible = True
        ' Index 13 is the custom entry: the picker is reset to now and left editable.
        If cmbPeriod.SelectedIndex = 13 Then
            dtpFromDate.Value = Now
            dtpFromDate.Enabled = True
        Else
            Select Case cmbPeriod.SelectedIndex
                Case 0
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -1, Now)
                Case 1
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -2, Now)
                Case 2
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -3, Now)
                Case 3
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -4, Now)
                Case 4
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -5, Now)
                Case 5
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -6, Now)
                Case 6
                    ' WeekOfYear counts whole weeks, so -1 gives exactly seven days before now.
                    dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -1, Now)
                Case 7
                    dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -2, Now)
                Case 8
                    dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -3, Now)
                Case 9
                    dtpFromDate.Value = DateAdd(DateInterval.Month, -1, Now)
                Case 10
                    dtpFromDate.Value = DateAdd(DateInterval.Month, -2, Now)
                Case 11
                    dtpFromDate.Value = DateAdd(DateInterval.Month, -3, Now)
                Case 12
                    ' Index 12 reaches back to the picker's earliest allowed date, so the picker
                    ' and its labels are hidden.
                    dtpFromDate.Value = dtpFromDate.MinDate
                    Label1.Visible = False
                    Label2.Visible = False
                    dtpFromDate.Visible = False
            End Select
            ' Preset periods fix the date, so the picker is only a read-only preview.
            dtpFromDate.Enabled = False
        End If

        Exit Sub
ErrorHandler:
        ' The error is logged and the handler returns without re-raising, so the controls keep
        ' whatever state they had reached.
        FTErrorLogger.Log(Err, Err.Description, "frmNotesFilter_cmbPeriod_Click()", " Line = " & Erl)
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorHandler
        bResend = False
        ' Assigning DialogResult on a modal form closes it and returns this value to the caller's
        ' ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmNotesFilter_cmdCancel_Click()", " Line = " & Erl)
    End Sub

    Private Sub cmdResend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResend.Click

        On Error GoTo ErrorHandler
        bFilterByModified = True
        ' This mapping repeats the one in cmbPeriod_SelectedIndexChanged and must follow the item
        ' order built in Load. Presets are recomputed from Now at click time and keep the time of
        ' day; only index 13 reads the picker.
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
                dtChangedFrom = dtpFromDate.MinDate
            Case 13
                dtChangedFrom = dtpFromDate.Value
                ' Subtracting each time part in turn reduces the value to the start of its day.
                ' For example, 14:35:20 minus 14 hours gives 00:35:20, minus 35 minutes gives
                ' 00:00:20, and minus 20 seconds gives 00:00:00.
                dtChangedFrom = DateAdd(DateInterval.Hour, -1 * DatePart(DateInterval.Hour, dtChangedFrom), dtChangedFrom)
                dtChangedFrom = DateAdd(DateInterval.Minute, -1 * DatePart(DateInterval.Minute, dtChangedFrom), dtChangedFrom)
                dtChangedFrom = DateAdd(DateInterval.Second, -1 * DatePart(DateInterval.Second, dtChangedFrom), dtChangedFrom)
        End Select

        bResend = True
        ' The caller reads bResend, bFilterByModified and dtChangedFrom once this OK result closes
        ' the dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmNotesFilter_cmdResend_Click()", " Line = " & Erl)
    End Sub

    Private Sub frmNotesFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
        cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "chkResend.Caption")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")

        ' Clearing the list first keeps it at exactly fourteen items, matching indexes 0 to 13
        ' used by both handlers.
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
        ' Setting SelectedIndex raises SelectedIndexChanged, which positions the picker three
        ' months back to match this default.
        cmbPeriod.SelectedIndex = 11


        bResend = False
        Dim fldMe As Redemption.RDOFolder

        ' From here on, errors are skipped instead of going to ErrorHandler. If the folder lookup
        ' fails, fldMe stays Nothing, the title line fails and is skipped, and the title keeps its
        ' designer text.
        On Error Resume Next
        fldMe = FTApplication.RDOSession.GetFolderFromID(Me.txtEntryID, Me.txtStoreID)
        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption") & " " & fldMe.Name
        fldMe = Nothing


        ' FirstSend must be set before the form loads, because this is the only place it is read.
        If m_bFirstSend Then
            lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption2")
            cmdCancel.Enabled = False
        Else
            lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1")
            cmdCancel.Enabled = True
        End If

        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmNotesFilter_Form_Load()", " Line = " & Erl)
    End Sub

    ''' <summary>
    ''' Write-only; the value takes effect only if it is assigned before Load runs.
    ''' </summary>
    Public WriteOnly Property FirstSend() As Boolean
        Set(ByVal value As Boolean)
            On Error GoTo ErrorHandler
            m_bFirstSend = value
            Exit Property
ErrorHandler:
            FTErrorLogger.Log(Err, Err.Description, "frmNotesFilter_FirstSend()", " Line = " & Erl)
        End Set
    End Property
End Class
