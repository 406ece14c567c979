''' <summary>
''' Dialog that returns a start date in dtChangedFrom and whether to resend in bResend. It ends with a
''' DialogResult instead of closing, so the caller can still read those fields afterwards.
''' </summary>
Public Class frmJournalFilter
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' txtEntryID and txtStoreID are read only in frmJournalFilter_Load, which passes them to
    ''' RDOSession.GetFolderFromID to add the folder's name to the title bar, so the caller must set
    ''' them before the form loads.
    ''' </summary>
    Public txtEntryID As String
    Public txtStoreID As String
    ''' <summary>
    ''' dtChangedFrom, bFilterByModified and bResend=True are written only by cmdResend_Click; after
    ''' Cancel, dtChangedFrom and bFilterByModified keep whatever values they had before.
    ''' </summary>
    Public dtChangedFrom As Date
    Public bFilterByModified As Boolean
    Public bResend As Boolean
    ''' <summary>
    ''' m_bFirstSend is set through FirstSend and read once in frmJournalFilter_Load to decide
    ''' whether Cancel is enabled.
    ''' </summary>
    Private m_bFirstSend As Boolean

    ''' <summary>
    ''' Index 13 is the custom date: the picker is set to now and left enabled for the user. Indexes
    ''' 0 to 11 show a preset offset from now in a disabled picker, and index 12 hides the picker
    ''' and its labels.
    ''' </summary>
    Private Sub cmbPeriod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPeriod.SelectedIndexChanged
        On Error GoTo ERRORCALL
10:     Label1.Visible = True
20:     Label2.Visible = True
30:     dtpFromDate.Visible = True
40:     If cmbPeriod.SelectedIndex = 13 Then
50:         dtpFromDate.Value = Now
60:         dtpFromDate.Enabled = True
70:         Exit Sub
        End If
90:     Select Case cmbPeriod.SelectedIndex
            ' Each case index must match the order of the cmbPeriod1 to cmbPeriod14 items added in
            ' frmJournalFilter_Load and the matching case in cmdResend_Click.
            Case 0
100:            dtpFromDate.Value = DateAdd(DateInterval.Day, -1, Now())
            Case 1
120:            dtpFromDate.Value = DateAdd(DateInterval.Day, -2, Now())
            Case 2
140:            dtpFromDate.Value = DateAdd(DateInterval.Day, -3, Now())
            Case 3
160:            dtpFromDate.Value = DateAdd(DateInterval.Day, -4, Now())
            Case 4
180:            dtpFromDate.Value = DateAdd(DateInterval.Day, -5, Now())
            Case 5
200:            dtpFromDate.Value = DateAdd(DateInterval.Day, -6, Now())
            ' DateAdd with WeekOfYear moves by whole weeks of seven days, so -1 here means seven
            ' days before now.
            Case 6
220:            dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -1, Now())
            Case 7
240:            dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -2, Now())
            Case 8
260:            dtpFromDate.Value = DateAdd(DateInterval.WeekOfYear, -3, Now())
            ' DateAdd with Month keeps the day of month where it can and otherwise uses the last
            ' day of the shorter month, so 31 March minus one month gives the end of February.
            Case 9
280:            dtpFromDate.Value = DateAdd(DateInterval.Month, -1, Now())
            Case 10
300:            dtpFromDate.Value = DateAdd(DateInterval.Month, -2, Now())
            Case 11
320:            dtpFromDate.Value = DateAdd(DateInterval.Month, -3, Now())
            ' MinDate is the earliest value the picker accepts, so nothing is cut off by start
            ' date; the date controls are hidden because there is nothing for the user to set.
            Case 12
340:            dtpFromDate.Value = dtpFromDate.MinDate
350:            Label1.Visible = False
360:            Label2.Visible = False
370:            dtpFromDate.Visible = False
        End Select
390:    dtpFromDate.Enabled = False

400:    Exit Sub
ERRORCALL:
410:    FTErrorLogger.Log(Err, Err.Description, "frmJournalFilter_cmbPeriod_Click()", " Line = " & Erl())
End Sub

    ''' <summary>
    ''' Setting DialogResult to Cancel ends the modal dialog without closing the form; Load disables
    ''' this button when FirstSend was True.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ERRORCALL
10:     bResend = False
20:     Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
30:     Exit Sub
ERRORCALL:
40:     FTErrorLogger.Log(Err, Err.Description, "frmJournalFilter_cmdCancel_Click()", " Line = " & Erl())
End Sub

    ''' <summary>
    ''' For indexes 0 to 12 the start date is worked out again from the time of the click, not read
    ''' from the picker, so the picker only mirrors it. Only index 13 takes the user's picker value.
    ''' </summary>
    Private Sub cmdResend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResend.Click
        On Error GoTo ERRORCALL
10:     bFilterByModified = True
20:     Select Case cmbPeriod.SelectedIndex
            Case 0
30:            dtChangedFrom = DateAdd(DateInterval.Day, -1, Now())
            Case 1
50:            dtChangedFrom = DateAdd(DateInterval.Day, -2, Now())
            Case 2
70:            dtChangedFrom = DateAdd(DateInterval.Day, -3, Now())
            Case 3
90:            dtChangedFrom = DateAdd(DateInterval.Day, -4, Now())
            Case 4
110:            dtChangedFrom = DateAdd(DateInterval.Day, -5, Now())
            Case 5
130:            dtChangedFrom = DateAdd(DateInterval.Day, -6, Now())
            Case 6
150:            dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -1, Now())
            Case 7
170:            dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -2, Now())
            Case 8
190:            dtChangedFrom = DateAdd(DateInterval.WeekOfYear, -3, Now())
            Case 9
210:            dtChangedFrom = DateAdd(DateInterval.Month, -1, Now())
            Case 10
230:            dtChangedFrom = DateAdd(DateInterval.Month, -2, Now())
            Case 11
250:            dtChangedFrom = DateAdd(DateInterval.Month, -3, Now())
            Case 12
270:            dtChangedFrom = dtpFromDate.MinDate
            ' These three steps move the picked date back to midnight; for example 14:35:20 is
            ' reduced by 14 hours, 35 minutes and 20 seconds to 00:00:00 on the same day.
            Case 13
290:            dtChangedFrom = dtpFromDate.Value
300:            dtChangedFrom = DateAdd(DateInterval.Hour, -CInt(DatePart(DateInterval.Hour, dtChangedFrom)), dtChangedFrom)
310:            dtChangedFrom = DateAdd(DateInterval.Minute, -CInt(DatePart(DateInterval.Minute, dtChangedFrom)), dtChangedFrom)
320:            dtChangedFrom = DateAdd(DateInterval.Second, -CInt(DatePart(DateInterval.Second, dtChangedFrom)), dtChangedFrom)
        End Select

340:    bResend = True
350:    Me.DialogResult = System.Windows.Forms.DialogResult.OK
360:    Exit Sub
' After a logged error DialogResult is never set, so the dialog stays open and bResend keeps the
' False value set in Load.
ERRORCALL:
370:    FTErrorLogger.Log(Err, Err.Description, "frmJournalFilter_cmdResend_Click()", " Line = " & Erl())
End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 11 after the list is cleared raises cmbPeriod_SelectedIndexChanged,
    ''' which fills the picker with the date three months back and disables it.
    ''' </summary>
    Private Sub frmJournalFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' If the folder lookup fails under Resume Next, folTemp stays Nothing, the next statement
        ' fails too, and the caption is left as it was.
        Dim folTemp As Redemption.RDOFolder
        On Error GoTo ERRORCALL
10:     cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
20:     cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
30:     lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
40:     Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
50:     Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")
60:     Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")

70:     cmbPeriod.Items.Clear()
80:     cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod1"))
90:     cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod2"))
100:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod3"))
110:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod4"))
120:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod5"))
130:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod6"))
140:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod7"))
150:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod8"))
160:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod9"))
170:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod10"))
180:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod11"))
190:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod12"))
200:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod13"))
210:    cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod14"))
220:    cmbPeriod.SelectedIndex = 11
230:    bResend = False

240:    On Error Resume Next
250:    folTemp = FTApplication.RDOSession.GetFolderFromID(txtEntryID, txtStoreID)
260:    Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption") & " " & folTemp.Name
270:    folTemp = Nothing

280:    On Error GoTo ERRORCALL
290:    If m_bFirstSend Then
300:        lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
310:        cmdCancel.Enabled = False
        Else
330:        lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
340:        cmdCancel.Enabled = True
        End If
360:    Exit Sub
ERRORCALL:
370:    FTErrorLogger.Log(Err, Err.Description, "frmJournalFilter_Form_Load()", " Line = " & Erl())
End Sub


    ''' <summary>
    ''' FirstSend must be set before the form is shown, because only Load reads m_bFirstSend.
    ''' </summary>
    Public WriteOnly Property FirstSend() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo ERRORCALL
10:         m_bFirstSend = Value
20:         Exit Property
ERRORCALL:
30:         FTErrorLogger.Log(Err, Err.Description, "frmJournalFilter_FirstSend()", " Line = " & Erl())
        End Set
    End Property
End Class
