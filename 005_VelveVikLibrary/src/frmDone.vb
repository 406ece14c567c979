''' <summary>
''' Shows a one-time completion dialog, gated by the per-user registry value "DoneMessage".
''' IsShowedDone reads the flag and shows the form modally only while it is false or missing.
''' Command1 writes the check box state back, so ticking it suppresses later showings. Load fills
''' every caption from localized text, and each method sends errors to FTErrorLogger.
''' </summary>
Public Class frmDone

    ''' <summary>
    ''' Each of Command1_Click and IsShowedDone creates a fresh instance here and clears it when
    ''' done.
    ''' </summary>
    Private Reg As FTRegistry

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error GoTo ErrHandler

        Reg = New FTRegistry
        Reg.Init(FTRegistry.RegistryLocation.CurrentUser)
        ' CheckState is stored as a DWord: Checked gives 1 and Unchecked gives 0.
        Reg.SetValue(FTApplication.RegistryPath, "DoneMessage", Check1.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
        ' If the registry write fails, control jumps past this line, so the error is logged and
        ' the form stays open.
        Me.Close()
        Reg = Nothing
        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmDone_Command1_Click()", " Line = " & Erl)
    End Sub

    Private Sub frmDone_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        Call FTHelper.SaveDebugInfo(1, "frmDone_Form_Load()")
        Me.Text = FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Call FTHelper.SaveDebugInfo(2, "")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")
        Call FTHelper.SaveDebugInfo(3, "")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        Call FTHelper.SaveDebugInfo(4, "")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Caption")
        Call FTHelper.SaveDebugInfo(5, "")
        Check1.Text = FTApplication.GetLocalizedText(Me.Name, "Check1.Caption")
        Call FTHelper.SaveDebugInfo(6, "")
        Command1.Text = FTApplication.GetLocalizedText(Me.Name, "Command1.Caption")
        Call FTHelper.SaveDebugInfo(7, "")
        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmDone_Form_Load()", "No string file; Line = " & Erl)
    End Sub

    Public Sub IsShowedDone()
        On Error GoTo ErrHandler
        Call FTHelper.SaveDebugInfo(1, "frmDone_IsShowedDone()")
        Reg = New FTRegistry
        Call FTHelper.SaveDebugInfo(2, "")
        Reg.Init(FTRegistry.RegistryLocation.CurrentUser)
        Call FTHelper.SaveDebugInfo(3, "")
        ' A missing value falls back to "0", which converts to False, so the dialog shows; a
        ' stored 1 converts to True.
        Dim Done As Boolean = Reg.GetValue(FTApplication.RegistryPath, "DoneMessage", "0")
        Call FTHelper.SaveDebugInfo(4, "")
        If Done = False Then
            Call FTHelper.SaveDebugInfo(5, "")
            ' Blocks until the form closes.
            Me.ShowDialog()
            Call FTHelper.SaveDebugInfo(6, "")
        End If
        Call FTHelper.SaveDebugInfo(7, "")
        Reg = Nothing
        Call FTHelper.SaveDebugInfo(8, "")
        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmDone_IsShowedDone()", " Line = " & Erl)
    End Sub

End Class
