' Shows a modal filter dialog that lets the user narrow which mail items from one folder get sent
' or resent, by a modification-date window, by senders picked from the address book, and by
' leaving attachments out. The caller fills txtEntryID and txtStoreID and sets FirstSend before
' the form loads, because Load resolves the folder and decides the Cancel state from them. Load
' fills the period list and selects entry 6, which fires the period handler and presets the date
' picker. The resend button turns the chosen period into dtChangedFrom and the sender and
' attachment flags, sets bResend and closes with OK. The activation state sets the layout: an
' active state grows the form by a fixed offset and disables the filters, and if the state is
' invalid after activation the form shrinks back and the filters are enabled again.
Option Explicit On

Public Class frmMailFilter

    ''' <summary>
    ''' Vertical offset in twips, applied the same way when the form grows and when it shrinks so
    ''' the two cancel out. At 96 DPI, where a pixel is 15 twips, 800 twips is about 53 pixels.
    ''' </summary>
    Const m_iDELTA As Short = 800 'this will help me sizing...

    ''' <summary>
    ''' Folder and store IDs of the folder being filtered. Load passes both to GetFolderFromID, so
    ''' they must be set before the form is shown.
    ''' </summary>
    Public txtEntryID As String
    Public txtStoreID As String
    ''' <summary>
    ''' Output: the lower bound on modification time, set only by the resend button. If no period is
    ''' selected it keeps whatever value it already had.
    ''' </summary>
    Public dtChangedFrom As Date
    Public bFilterByModified As Boolean
    ''' <summary>
    ''' Output: true only when the sender box is checked and the list holds at least one sender, so
    ''' a checked box with an empty list does not filter by sender.
    ''' </summary>
    Public bFilterBySenders As Boolean
    ''' <summary>
    ''' Output read by the caller after the dialog closes: True only on the resend path, and reset
    ''' to False on Load and on Cancel.
    ''' </summary>
    Public bResend As Boolean
    Public bDoNotSendAtt As Boolean
    ''' <summary>
    ''' Set through the write-only FirstSend property. When True, Load disables Cancel so the user
    ''' must confirm a filter.
    ''' </summary>
    Private m_bFirstSend As Boolean

    ''' <summary>
    ''' Enables the sender list and its Add and Remove buttons only while the box is checked.
    ''' Entries already in the list are kept when it is unchecked.
    ''' </summary>
    Private Sub chkReceivedFrom_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReceivedFrom.CheckStateChanged
        On Error GoTo err_Renamed
        If Me.chkReceivedFrom.CheckState = System.Windows.Forms.CheckState.Checked Then
            Me.lvSenders.Enabled = True
            Me.cmdAdd.Enabled = True
            Me.cmdRemove.Enabled = True
        Else
            Me.lvSenders.Enabled = False
            Me.cmdAdd.Enabled = False
            Me.cmdRemove.Enabled = False
        End If
        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_chkReceivedFrom_Click()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Shows the date picker with a preset start date for the chosen period. Only the custom entry,
    ''' index 13, leaves the picker enabled and starts it at the current time.
    ''' </summary>
    Private Sub cmbPeriod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPeriod.SelectedIndexChanged
        On Error GoTo err_Renamed
        Me.Label1.Visible = True
        Me.Label2.Visible = True
        Me.dtpFromDate.Visible = True

        If (Me.cmbPeriod.SelectedIndex = 13) Then
            Me.dtpFromDate.Value = Now
            Me.dtpFromDate.Enabled = True
        Else
            ' Indexes 0 to 5 go back 1 to 6 days, 6 to 8 go back 1 to 3 weeks, and 9 to 11 go back
            ' 1 to 3 months. Month steps clamp to the end of the month, so from the 31st one month
            ' back lands on the last day of a shorter month.
            Select Case Me.cmbPeriod.SelectedIndex
                Case 0
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, Now)
                Case 1
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -2, Now)
                Case 2
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -3, Now)
                Case 3
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -4, Now)
                Case 4
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -5, Now)
                Case 5
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -6, Now)
                Case 6
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, -1, Now)
                Case 7
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, -2, Now)
                Case 8
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, -3, Now)
                Case 9
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -1, Now)
                Case 10
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -2, Now)
                Case 11
                    Me.dtpFromDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -3, Now)
                ' Index 12 means no lower bound: the picker is set to its MinDate and it and its
                ' labels are hidden.
                Case 12
                    Me.dtpFromDate.Value = Me.dtpFromDate.MinDate
                    Me.Label1.Visible = False
                    Me.Label2.Visible = False
                    Me.dtpFromDate.Visible = False
            End Select
            ' The picker only shows the preset values, because the resend button recomputes the
            ' date from Now for these entries instead of reading the picker.
            Me.dtpFromDate.Enabled = False
        End If

        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_cmbPeriod_Click()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Runs activation, then re-reads the state. If the state is invalid, the layout change that
    ''' Load made for the active state is reversed by the same offset, and the filter controls
    ''' become usable.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        Dim iRes As Short

        On Error GoTo err_Renamed
        ' A negative result is only logged. Init still runs, so the decision below depends on the
        ' refreshed state and not on iRes.
        iRes = FTApplication.Activation.LorlaRel.Activate()
        If iRes < 0 Then
            FTErrorLogger.Log(Err, Err.Description, "cmdActivate_Click() after FTApplication.Activation.LorlaRel.Activate", "iRes = " & iRes)
        End If

        FTApplication.Activation.Init()

        If FTApplication.Activation.ActivationState = JaldaRel.Licensing.Wrapper.ActivationStates.atsINVALID Then 'if state is invalid, make the form look funny
            ' Each position goes pixels to twips, the offset is subtracted, then twips back to
            ' pixels, matching the addition done in Load.
            Me.Height = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Height) - m_iDELTA)
            Me.cmdActivate.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdActivate.Top) - m_iDELTA)
            Me.cmdResend.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdResend.Top) - m_iDELTA)
            Me.cmdCancel.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdCancel.Top) - m_iDELTA)
            Me.chkDoNotSendAtt.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.chkDoNotSendAtt.Top) - m_iDELTA)
            Me.lvSenders.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.lvSenders.Top) - m_iDELTA)
            Me.cmdAdd.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdAdd.Top) - m_iDELTA)
            Me.cmdRemove.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdRemove.Top) - m_iDELTA)
            Me.chkReceivedFrom.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.chkReceivedFrom.Top) - m_iDELTA)
            Me.Label1.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Label1.Top) - m_iDELTA)
            Me.dtpFromDate.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.dtpFromDate.Top) - m_iDELTA)
            Me.Label2.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Label2.Top) - m_iDELTA)
            Me.Label3.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Label3.Top) - m_iDELTA)
            Me.cmbPeriod.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmbPeriod.Top) - m_iDELTA)
            Me.lblInformation.Height = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.lblInformation.Height) - m_iDELTA)
            ' A fixed English message replaces the localized caption here.
            Me.lblInformation.Text = "It is recommended you choose what data should be now sent to the user by adjusting the filters in this window. This filter will be applied only once during this sending process."
            Me.cmdActivate.Visible = False
            Me.chkDoNotSendAtt.Enabled = True
            Me.lvSenders.Enabled = True
            Me.chkReceivedFrom.Enabled = True
            Me.Label1.Enabled = True
            Me.Label2.Enabled = True
            Me.cmbPeriod.Enabled = True
            Me.dtpFromDate.Enabled = True
        End If

        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_cmdActivate_Click()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Opens the multi-select address book and adds one list row per picked recipient, with the
    ''' display name as the text and the SMTP address in Tag. The same address can be added more
    ''' than once, because nothing checks for duplicates.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim lCount As Short
        Dim sSenderEmailAddress As String
        Dim ItemX As System.Windows.Forms.ListViewItem
        Dim sSenderName As String
        Dim AddressEntries As Object

        ' An error or a cancelled dialog leaves AddressEntries as Nothing, and the Nothing check
        ' below then skips the whole loop.
        On Error Resume Next
        AddressEntries = CType(CType(FTApplication.RDOSession, Redemption.RDOSession).AddressBook, Redemption.RDOAddressBook).ShowAddressBook(, FTApplication.Title, , , 1, "Add") 'show multi select addressbook...
        On Error GoTo err_Renamed
        If Not AddressEntries Is Nothing Then
            ' The collection is 1-based, so the loop runs from 1 to Count.
            For lCount = 1 To AddressEntries.Count
                ' For Exchange entries, the SMTP address and name come from the underlying
                ' AddressEntry. Other entries use the recipient's own Address, and their name is
                ' passed through SplitName.
                If (AddressEntries.Item(lCount).AddressEntry.Type = "EX") Then 'is exchange user
                    sSenderEmailAddress = FTHelper.DoubleApostrophe(AddressEntries.Item(lCount).AddressEntry.SMTPAddress, False)
                    sSenderName = FTHelper.DoubleApostrophe(AddressEntries.Item(lCount).AddressEntry.Name, False)
                Else
                    sSenderEmailAddress = FTHelper.DoubleApostrophe(AddressEntries.Item(lCount).Address, True)
                    sSenderName = FTHelper.SplitName(AddressEntries.Item(lCount).Name)
                    sSenderName = FTHelper.DoubleApostrophe(sSenderName, False)
                    ' A name that comes out empty falls back to the address, so no row is shown
                    ' without text.
                    If sSenderName = "" Then
                        sSenderName = sSenderEmailAddress
                    End If
                End If

                ' Recipients with no resolvable address are dropped silently.
                If sSenderEmailAddress <> "" Then
                    ItemX = Me.lvSenders.Items.Add(sSenderName)
                    ItemX.Tag = sSenderEmailAddress
                End If
            Next lCount
            ItemX = Nothing
        End If

        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_cmdAdd_Click()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal dialog. bResend is cleared so the caller treats this
    ''' as no resend.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo err_Renamed
        bResend = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_cmdCancel_Click()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Removes only the first selected row. With nothing selected it does nothing, and any error
    ''' ends the handler without logging.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        On Error GoTo err_Renamed
        If Me.lvSenders.SelectedItems.Count = 0 Then Exit Sub
        Me.lvSenders.Items.Remove(Me.lvSenders.SelectedItems(0))

err_Renamed:

    End Sub

    ''' <summary>
    ''' Turns the UI choices into the public output fields, then closes with OK. Only the
    ''' modification-date filter exists, so bFilterByModified is always set to True.
    ''' </summary>
    Private Sub cmdResend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResend.Click
        On Error GoTo err_Renamed

        bFilterByModified = True 'for the moment filter can be only by modified 8)
        ' Relative periods are measured from Now at the moment of the click, not from when the
        ' picker was preset. So a dialog left open still filters relative to the click time.
        Select Case Me.cmbPeriod.SelectedIndex
            Case 0
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, Now)
            Case 1
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -2, Now)
            Case 2
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -3, Now)
            Case 3
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -4, Now)
            Case 4
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -5, Now)
            Case 5
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -6, Now)
            Case 6
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, -1, Now)
            Case 7
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, -2, Now)
            Case 8
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, -3, Now)
            Case 9
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -1, Now)
            Case 10
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -2, Now)
            Case 11
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -3, Now)
            Case 12
                dtChangedFrom = Me.dtpFromDate.MinDate
            ' Only the custom entry reads the picker. Its time is then cut to midnight in three
            ' steps. For example, 14:37:22 becomes 00:37:22 after subtracting 14 hours, then
            ' 00:00:22, then 00:00:00, and the date stays the same.
            Case 13
                dtChangedFrom = Me.dtpFromDate.Value
                'set time to 00:00:00
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, (0 - DatePart(Microsoft.VisualBasic.DateInterval.Hour, dtChangedFrom)), dtChangedFrom)
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, (0 - DatePart(Microsoft.VisualBasic.DateInterval.Minute, dtChangedFrom)), dtChangedFrom)
                dtChangedFrom = DateAdd(Microsoft.VisualBasic.DateInterval.Second, (0 - DatePart(Microsoft.VisualBasic.DateInterval.Second, dtChangedFrom)), dtChangedFrom)
        End Select

        ' And is not short-circuited in VB, but both sides are plain property reads, so evaluating
        ' both is harmless.
        bFilterBySenders = ((Me.chkReceivedFrom.CheckState = System.Windows.Forms.CheckState.Checked) And (Me.lvSenders.Items.Count <> 0))
        bDoNotSendAtt = (Me.chkDoNotSendAtt.CheckState = System.Windows.Forms.CheckState.Checked)

        bResend = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_cmdResend_Click()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Localizes captions, fills the 14 period entries, and titles the form with the folder name.
    ''' It then adjusts captions and the Cancel state to FirstSend and to whether the folder is Sent
    ''' Mail, and applies the active-state layout if needed.
    ''' </summary>
    Private Sub frmMailFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim myFolder As Redemption.RDOFolder = Nothing
        On Error GoTo err_Renamed

        Me.cmdActivate.Text = FTApplication.GetLocalizedText(Me.Name, "cmdActivate.Caption")
        Me.chkDoNotSendAtt.Text = FTApplication.GetLocalizedText(Me.Name, "chkDoNotSendAtt.Caption")
        Me.cmdRemove.Text = FTApplication.GetLocalizedText(Me.Name, "cmdRemove.Caption")
        Me.cmdAdd.Text = FTApplication.GetLocalizedText(Me.Name, "cmdAdd.Caption")
        Me.chkReceivedFrom.Text = FTApplication.GetLocalizedText(Me.Name, "chkReceivedFrom.Caption")
        Me.cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
        Me.cmdResend.Text = FTApplication.GetLocalizedText(Me.Name, "cmdResend.Caption")
        Me.Label3.Text = FTApplication.GetLocalizedText(Me.Name, "chkResend.Caption")
        Me.lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption")
        Me.Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        Me.Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")

        ' The period list order must match the index cases in the period handler and the resend
        ' button: 14 entries, indexes 0 to 13.
        Me.cmbPeriod.Items.Clear()
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod1"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod2"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod3"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod4"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod5"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod6"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod7"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod8"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod9"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod10"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod11"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod12"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod13"))
        Me.cmbPeriod.Items.Add(FTApplication.GetLocalizedText(Me.Name, "cmbPeriod14"))
        ' Selecting index 6 fires SelectedIndexChanged, so the picker starts at one week ago.
        Me.cmbPeriod.SelectedIndex = 6

        bResend = False
        'Set if the this filter is for send or resending
        On Error Resume Next

        myFolder = CType(FTApplication.RDOSession, Redemption.RDOSession).GetFolderFromID(txtEntryID, txtStoreID)
        'following logic is only for informational reasons
        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption") & " " & myFolder.Name

        On Error GoTo err_Renamed
        ' On a first send, Cancel is disabled, so Resend is the only way to close the dialog
        ' through its buttons.
        If m_bFirstSend Then
            Me.lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1")
            Me.cmdCancel.Enabled = False
        Else
            Me.lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1")
            Me.cmdCancel.Enabled = True
        End If

        Me.chkDoNotSendAtt.CheckState = System.Windows.Forms.CheckState.Unchecked

        ' Comparing with the Sent Mail folder's EntryID picks the sender-box caption. If myFolder
        ' is Nothing, this access raises under GoTo, the error is logged, and the rest of Load,
        ' including the activation layout, does not run.
        If (myFolder.EntryID = CType(FTApplication.RDOSession, Redemption.RDOSession).GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).EntryID) Then
            Me.chkReceivedFrom.Text = FTApplication.GetLocalizedText(Me.Name, "chkReceivedForm.Caption1")
        Else
            Me.chkReceivedFrom.Text = FTApplication.GetLocalizedText(Me.Name, "chkReceivedForm.Caption2")
        End If
        Me.lvSenders.Columns(0).Text = FTApplication.GetLocalizedText(Me.Name, "lvSenders.ColumnHeaders.add")

        ' An active state grows the form and moves every control down by the offset. It forces
        ' attachments off and disables the filter inputs, leaving Activate as the way to change
        ' this through cmdActivate_Click.
        If (FTApplication.Activation.ActivationState = JaldaRel.Licensing.Wrapper.ActivationStates.atsACTIVE) Then
            Me.Height = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Height) + m_iDELTA)
            Me.cmdActivate.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdActivate.Top) + m_iDELTA)
            Me.cmdResend.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdResend.Top) + m_iDELTA)
            Me.cmdCancel.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdCancel.Top) + m_iDELTA)
            Me.chkDoNotSendAtt.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.chkDoNotSendAtt.Top) + m_iDELTA)
            Me.lvSenders.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.lvSenders.Top) + m_iDELTA)
            Me.cmdAdd.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdAdd.Top) + m_iDELTA)
            Me.cmdRemove.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmdRemove.Top) + m_iDELTA)
            Me.chkReceivedFrom.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.chkReceivedFrom.Top) + m_iDELTA)
            Me.Label1.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Label1.Top) + m_iDELTA)
            Me.dtpFromDate.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.dtpFromDate.Top) + m_iDELTA)
            Me.Label2.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Label2.Top) + m_iDELTA)
            Me.Label3.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Label3.Top) + m_iDELTA)
            Me.cmbPeriod.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.cmbPeriod.Top) + m_iDELTA)
            Me.lblInformation.Height = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.lblInformation.Height) + m_iDELTA)
            If m_bFirstSend Then
                Me.lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1") & vbCrLf & vbCrLf & FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption2")
            Else
                Me.lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1") & vbCrLf & vbCrLf & FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption2")
            End If
            ' Checked here while the box is disabled, so in this state bDoNotSendAtt comes out
            ' True on resend.
            Me.chkDoNotSendAtt.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cmdActivate.Visible = True
            Me.chkDoNotSendAtt.Enabled = False
            Me.lvSenders.Enabled = False
            Me.chkReceivedFrom.Enabled = False
            Me.Label1.Enabled = False
            Me.Label2.Enabled = False
            Me.cmbPeriod.Enabled = False
            Me.dtpFromDate.Enabled = False
        End If

        myFolder = Nothing

        Exit Sub
err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_Form_Load()", " Line = " & Erl)

    End Sub

    ''' <summary>
    ''' Write-only, and it must be assigned before the form loads, since Load reads m_bFirstSend
    ''' only once.
    ''' </summary>
    Public WriteOnly Property FirstSend() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo err_Renamed
            m_bFirstSend = Value
            Exit Property
err_Renamed:
            FTErrorLogger.Log(Err, Err.Description, "frmMailFilter_FirstSend()", " Line = " & Erl)
        End Set
    End Property

End Class
