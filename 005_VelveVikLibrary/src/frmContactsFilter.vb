''' <summary>
''' Modal dialog that lets the user choose how far back to resend contacts and, optionally, which
''' categories to include or exclude, then returns the choice through public fields. The caller sets
''' txtEntryID, txtStoreID and FirstSend before showing it. Load localizes the controls, fills the
''' fourteen period entries, selects the "all" entry and puts the folder name, looked up through the
''' Redemption session, in the title. cmbPeriod_SelectedIndexChanged keeps the date picker in step
''' with the chosen period, while cmdResend_Click turns the same index into dtChangedFrom and sets
''' the category fields and bResend. Cancel only clears bResend, so the caller should check bResend
''' or the DialogResult before reading the other fields.
''' </summary>
Public Class frmContactsFilter

#Region "Public Members"

    ''' <summary>
    ''' Folder entry ID and store ID, set by the caller before loading; Load uses them only to fetch
    ''' the folder name for the title.
    ''' </summary>
    Public txtEntryID As String
    Public txtStoreID As String
    ''' <summary>
    ''' cmdResend_Click always sets this True; the "all" entry widens the range through
    ''' dtChangedFrom instead.
    ''' </summary>
    Public bFilterByModified As Boolean
    ''' <summary>
    ''' Lower bound of the modified-date filter, filled only by cmdResend_Click from the period
    ''' index.
    ''' </summary>
    Public dtChangedFrom As Date
    Public bFilterByCategories As Boolean
    ''' <summary>
    ''' Copy of IncludeRadioButton.Checked at resend time, so it is False whenever Include is not
    ''' checked.
    ''' </summary>
    Public bInclude As Boolean
    Public bResend As Boolean
    ''' <summary>
    ''' Set through the FirstSend property and read only in Load, so it must be assigned before the
    ''' form is shown.
    ''' </summary>
    Private m_bFirstSend As Boolean

#End Region

    ''' <summary>
    ''' The include/exclude choice, both buttons and the list are enabled or disabled together;
    ''' cmdResend_Click also ignores the list while the box is unchecked.
    ''' </summary>
    Private Sub chkFilter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFilter.CheckStateChanged

        On Error GoTo PROC_ERR

        If chkFilter.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeRadioButton.Enabled = True
            ExcludeRadioButton.Enabled = True
            cmdAdd.Enabled = True
            cmdRemove.Enabled = True
            lvCategories.Enabled = True
        Else
            IncludeRadioButton.Enabled = False
            ExcludeRadioButton.Enabled = False
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            lvCategories.Enabled = False
        End If

        Exit Sub

PROC_ERR:
        Call FTErrorLogger.Log(Err, Err.Description, "frmContactsFilter_chkFilter_Click()", (" Line = " & Erl))
        Exit Sub
    End Sub

    Private Sub cmbPeriod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPeriod.SelectedIndexChanged

        On Error GoTo PROC_ERR
        ' Shown first so every entry except "all" leaves the date row visible; case 12 hides it
        ' again.
        Label1.Visible = True
        Label2.Visible = True
        dtpFromDate.Visible = True

        ' Index 13 is the last entry Load adds and the only one where the user edits the date,
        ' starting from now.
        If cmbPeriod.SelectedIndex = 13 Then
            dtpFromDate.Value = Now
            dtpFromDate.Enabled = True
        Else
            Select Case cmbPeriod.SelectedIndex
                Case 0 ' yesterday
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -1, Now)
                Case 1 ' today - 2 days
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -2, Now)
                Case 2 ' today - 3 days
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -3, Now)
                Case 3 ' today - 4 days
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -4, Now)
                Case 4 ' today - 5 days
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -5, Now)
                Case 5 ' today - 6 days
                    dtpFromDate.Value = DateAdd(DateInterval.Day, -6, Now)
                Case 6 ' today - 1 week
                    ' WeekOfYear moves whole weeks, e.g. from a Wednesday, -1 lands on the
                    ' previous Wednesday at the same time.
                    dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -1, Now)
                Case 7 ' today - 2 week
                    dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -2, Now)
                Case 8 ' today - 3 week
                    dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -3, Now)
                Case 9 ' today - 1 month
                    ' Month steps clamp to the month's last day, e.g. 31 March minus one month
                    ' gives the last day of February.
                    dtpFromDate.Value = DateAdd(DateInterval.Month, -1, Now)
                Case 10 ' today - 2 month
                    dtpFromDate.Value = DateAdd(DateInterval.Month, -2, Now)
                Case 11 ' today - 3 month
                    dtpFromDate.Value = DateAdd(DateInterval.Month, -3, Now)
                Case 12 ' all
                    ' MinDate is the earliest value the picker accepts, so no date limit applies;
                    ' the date row is hidden because it offers no choice here.
                    dtpFromDate.Value = dtpFromDate.MinDate
                    Label1.Visible = False
                    Label2.Visible = False
                    dtpFromDate.Visible = False
            End Select
            ' Preset periods leave the picker read-only; only index 13 keeps it editable.
            dtpFromDate.Enabled = False
        End If

        Exit Sub

PROC_ERR:
        Call FTErrorLogger.Log(Err, Err.Description, "frmContactsFilter_cmbPeriod_Click()", (" Line = " & Erl))
        Exit Sub
    End Sub

    ''' <summary>
    ''' Appends each contact category from the application's delimited string; a Nothing result
    ''' leaves the list unchanged.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim txtCategories As String
        Dim sName() As String
        Dim txtName As String
        Try
            ' Get the categories.
            txtCategories = ""
            txtName = ""
            txtCategories = FTApplication.CurrentApplication.GetCategories("contact")
            If txtCategories Is Nothing Then Exit Sub
            ' Splits on semicolons and commas and drops empty pieces, e.g. "Family; Work,,Friends"
            ' gives "Family", " Work" and "Friends", each trimmed when added.
            sName = txtCategories.Split(New String() {";", ","}, StringSplitOptions.RemoveEmptyEntries)
            ' Names are not compared with existing items, so repeated clicks can add the same
            ' category again.
            For Each txtName In sName
                lvCategories.Items.Add(txtName.Trim)
            Next
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the filter fields as they were; only bResend and the DialogResult tell the caller
    ''' that nothing should be sent.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo PROC_ERR
        bResend = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Exit Sub

PROC_ERR:
        Call FTErrorLogger.Log(Err, Err.Description, "frmContactsFilter_cmdCancel_Click()", (" Line = " & Erl))
        Exit Sub
    End Sub

    ''' <summary>
    ''' Any error jumps straight to Exit Sub without being logged.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        On Error GoTo PROC_ERR
        Dim itemIn As System.Windows.Forms.ListViewItem
        For Each itemIn In lvCategories.SelectedItems
            itemIn.Remove()
        Next
PROC_ERR:
        Exit Sub
    End Sub

    Private Sub cmdResend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResend.Click


        On Error GoTo PROC_ERR
        bFilterByModified = True
        ' Same index-to-offset table as cmbPeriod_SelectedIndexChanged, but recomputed from Now at
        ' click time instead of being read from the picker, except for index 13.
        Select Case cmbPeriod.SelectedIndex
            Case 0 ' yesterday
                dtChangedFrom = DateAdd(DateInterval.Day, -1, Now)
            Case 1 ' today - 2 days
                dtChangedFrom = DateAdd(DateInterval.Day, -2, Now)
            Case 2 ' today - 3 days
                dtChangedFrom = DateAdd(DateInterval.Day, -3, Now)
            Case 3 ' today - 4 days
                dtChangedFrom = DateAdd(DateInterval.Day, -4, Now)
            Case 4 ' today - 5 days
                dtChangedFrom = DateAdd(DateInterval.Day, -5, Now)
            Case 5 ' today - 6 days
                dtChangedFrom = DateAdd(DateInterval.Day, -6, Now)
            Case 6 ' today - 1 week
                dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -1, Now)
            Case 7 ' today - 2 week
                dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -2, Now)
            Case 8 ' today - 3 week
                dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -3, Now)
            Case 9 ' today - 1 month
                dtChangedFrom = DateAdd(DateInterval.Month, -1, Now)
            Case 10 ' today - 2 month
                dtChangedFrom = DateAdd(DateInterval.Month, -2, Now)
            Case 11 ' today - 3 month
                dtChangedFrom = DateAdd(DateInterval.Month, -3, Now)
            Case 12 ' all
                dtChangedFrom = dtpFromDate.MinDate
            Case 13 ' specific date
                dtChangedFrom = dtpFromDate.Value
                ' Steps back by the picked time's own hour, minute and second to reach the start
                ' of that day, e.g. 14:35:20 minus 14 hours is 00:35:20, minus 35 minutes is
                ' 00:00:20, minus 20 seconds is 00:00:00; each step reads the already shifted
                ' value.
                dtChangedFrom = DateAdd(DateInterval.Hour, -1 * (DatePart(DateInterval.Hour, dtChangedFrom, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)), dtChangedFrom)
                dtChangedFrom = DateAdd(DateInterval.Minute, -1 * (DatePart(DateInterval.Minute, dtChangedFrom, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)), dtChangedFrom)
                dtChangedFrom = DateAdd(DateInterval.Second, -1 * (DatePart(DateInterval.Second, dtChangedFrom, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)), dtChangedFrom)
        End Select

        ' A checked box with an empty list still resends, just without category filtering.
        bFilterByCategories = (chkFilter.CheckState = System.Windows.Forms.CheckState.Checked) And lvCategories.Items.Count <> 0
        bInclude = IncludeRadioButton.Checked
        ' bResend is the dialog's result. The DialogResult ends the modal loop but keeps the form,
        ' so the caller can still read the public fields.
        bResend = True

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub

PROC_ERR:
        Call FTErrorLogger.Log(Err, Err.Description, "frmContactsFilter_cmdResend_Click()", (" Line = " & Erl))
        Exit Sub
    End Sub

    Private Sub frmContactsFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim oFolder As Redemption.RDOFolder
        On Error GoTo PROC_ERR

        IncludeRadioButton.Text = FTApplication.GetLocalizedText(Me.Name, "rdbtInclExcl(0).Caption")
        ExcludeRadioButton.Text = FTApplication.GetLocalizedText(Me.Name, "rdbtInclExcl(1).Caption")
        cmdAdd.Text = FTApplication.GetLocalizedText(Me.Name, "cmdAdd.Caption")
        cmdRemove.Text = FTApplication.GetLocalizedText(Me.Name, "cmdRemove.Caption")
        chkFilter.Text = FTApplication.GetLocalizedText(Me.Name, "chkFilter.Caption")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
        cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
        lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1")

        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")

        ' The order of these fourteen entries must stay fixed, because both handlers interpret
        ' SelectedIndex 0 to 13 by position.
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

        ' Changing the index from -1 after Clear raises SelectedIndexChanged, which sets the
        ' picker to MinDate and hides the date row.
        cmbPeriod.SelectedIndex = 12
        bResend = False
        ' From here on errors are skipped, not logged: if the folder lookup fails, oFolder stays
        ' Nothing, the title line is skipped and the form keeps its designer text.
        On Error Resume Next
        oFolder = FTApplication.RDOSession.GetFolderFromID(txtEntryID, CObj(txtStoreID))
        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption") & " " & oFolder.Name
        oFolder = Nothing
        ' On a first send Cancel is disabled, so Resend is the only button that closes the dialog.
        If m_bFirstSend Then
            lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption2")
            cmdCancel.Enabled = False
        Else
            lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1")
            cmdCancel.Enabled = True
        End If

        lvCategories.Columns.Item(0).Text = FTApplication.GetLocalizedText(Me.Name, "column")

        ' For OutlookVersion 9 the category controls are hidden and the form is shortened; sizes
        ' given in twips are converted to pixels. chkFilter keeps its state while hidden and still
        ' feeds bFilterByCategories.
        If FTApplication.OutlookVersion = 9 Then
            Me.Height = FTHelper.TwipsToPixelsY(2160)
            cmdResend.Top = FTHelper.TwipsToPixelsY(1320)
            cmdCancel.Top = FTHelper.TwipsToPixelsY(1320)
            chkFilter.Visible = False
            lvCategories.Visible = False
        End If
        Exit Sub

PROC_ERR:
        Call FTErrorLogger.Log(Err, Err.Description, "frmContactsFilter_Form_Load()", (" Line = " & Erl))
        Exit Sub
    End Sub

    ''' <summary>
    ''' Write-only, and it only takes effect if assigned before Load runs, when it switches the
    ''' label and the Cancel button.
    ''' </summary>
    Public WriteOnly Property FirstSend() As Boolean
        Set(ByVal Value As Boolean)

            On Error GoTo PROC_ERR
            m_bFirstSend = Value

            Exit Property

PROC_ERR:
            Call FTErrorLogger.Log(Err, Err.Description, "frmContactsFilter_FirstSend()", (" Line = " & Erl))
            Exit Property
        End Set
    End Property

End Class
