' Lets the user review a merged list of shared-folder recipients and report whether they accepted
' it. Init fills the list with every old recipient plus each new recipient whose e-mail is not
' already shown, then shows the form and pumps messages until the Closing handler sets bClosed.
' Load runs during Show and resets both flags, so only an Accept click after that leaves bOK True.
' Init then returns bOK, and Cancel, closing the window, empty input and any error all yield
' False.
Partial Public Class frmMergeSharedFolder
#Region "Private members"
    Private bClosed As Boolean
    Private bOK As Boolean
#End Region
#Region "public methods"
    Public Function Init(ByVal cNewList As Dictionary(Of String, CRecipient), ByVal cOldList As Dictionary(Of String, CRecipient)) As Boolean
        Dim bFound As Boolean
        On Error GoTo erh
        lvRecipients.Items.Clear()
        ' Missing or empty lists return False at once, without showing the form.
        If cNewList Is Nothing Or cOldList Is Nothing Then Exit Function
        If cNewList.Count = 0 Or cOldList.Count = 0 Then Exit Function
        Dim i As Short
        Dim j As Short
        Dim objRow As Object
        Dim objSharedUser As CRecipient
        For Each objSharedUser In cOldList.Values
            objRow = lvRecipients.Items.Add(objSharedUser.Name)
            objRow.SubItems.Add(objSharedUser.Name)
            objRow.SubItems.Add(objSharedUser.eMail)
            objRow.SubItems.Add(FTApplication.GetLocalizedText(Me.Name, "Existing"))
        Next
        For Each objSharedUser In cNewList.Values
            For j = 0 To lvRecipients.Items.Count - 1
                ' SubItems(0) is the item text, so SubItems(2) is the e-mail column, and the
                ' comparison ignores case.
                If StrComp(objSharedUser.eMail, lvRecipients.Items.Item(j).SubItems(2).Text, CompareMethod.Text) = 0 Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                objRow = lvRecipients.Items.Add(objSharedUser.Name)
                objRow.SubItems.Add(objSharedUser.Name)
                objRow.SubItems.Add(objSharedUser.eMail)
                objRow.SubItems.Add(FTApplication.GetLocalizedText(Me.Name, "Will_be_added"))
            End If
            ' The flag must be reset before the next recipient, or every later entry would be
            ' skipped.
            bFound = False
        Next
ShowForm: On Error Resume Next
        Me.Show()
        ' On error 401 from Show, it waits 50 ms, pumps messages and tries Show again until that
        ' error stops.
        If Err.Number = 401 Then
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
            Err.Clear()
            GoTo ShowForm
        End If
        ' Init blocks here but keeps the UI responsive by pumping messages every 50 ms until
        ' Closing fires.
        While Not bClosed
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        End While
        Init = bOK
        Exit Function
erh:
        FTErrorLogger.Log(Err, Err.Description, _
                          "frmMergeSharedFolder_Init()", _
                          "Line = " & Erl())
    End Function
#End Region
#Region "Private methods"
    Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click
        On Error GoTo erh
        ' This must be set before Close, because Closing releases Init, which then reads bOK.
        bOK = True
        Me.Close()
        Exit Sub
erh:
        FTErrorLogger.Log(Err, Err.Description, _
                          "frmMergeSharedFolder_cmdAccept_Click()", _
                          "Line = " & Erl())
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Me.Close()
    End Sub
    Private Sub frmMergeSharedFolder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo erh
        ' Both flags are reset here because Load runs inside Show, after Init has filled the list.
        bClosed = False
        bOK = False
        FTHelper.LoadText(Me, Me)
        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Caption")
        lvRecipients.Columns(2).Text = FTApplication.GetLocalizedText(Me.Name, "Col1")
        lvRecipients.Columns(3).Text = FTApplication.GetLocalizedText(Me.Name, "Col2")
        lvRecipients.Columns(4).Text = FTApplication.GetLocalizedText(Me.Name, "Col3")
        cmdAccept.Text = FTApplication.GetLocalizedText(Me.Name, "cmdAccept")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")
        FTHelper.ShowForm(Me)
        Exit Sub
erh:
        FTErrorLogger.Log(Err, Err.Description, _
                          "frmMergeSharedFolder_Form_Load()", _
                          "Line = " & Erl())

    End Sub

    Private Sub frmMergeSharedFolder_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next
        ' This releases the wait loop in Init. Cancel is left unchanged.
        bClosed = True
    End Sub
#End Region
End Class
