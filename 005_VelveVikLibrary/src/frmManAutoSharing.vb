' Dialog that offers two option buttons and reports the user's choice to its caller through the OK
' and AfterSndRcv properties. Load fills every caption from localized text, clears both flags and
' then displays the form. OK records which option is selected, sets the OK flag and closes with
' DialogResult.OK, while Cancel closes without touching either flag. Each handler and accessor
' logs errors through FTErrorLogger instead of raising them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Class frmManAutoSharing
	''' <summary>
	''' Holds the selection recorded when OK was pressed; Load resets it to False, so a value set
	''' before the form loads is overwritten.
	''' </summary>
	Private m_bAfterSndRcv As Boolean
	''' <summary>
	''' Becomes True only in cmdOK_Click, so AfterSndRcv reflects a user choice only when this is
	''' True.
	''' </summary>
	Private m_bOk As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrHandler

        ' A DialogResult rather than Close keeps the instance alive so the caller can still read OK and
        ' AfterSndRcv. m_bOk stays False here, which marks the dialog as cancelled.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_cmdCancel_Click()", " Line = " & Erl())
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error GoTo ErrHandler

        ' Opens this dialog's help topic by page name; a failure is logged, not raised.
        Call FTApplication.Activation.LorlaRel.ShowContextHelp("Sharing_Folders.htm")

        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_cmdHelp_Click()", " Line = " & Erl())
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrHandler

        ' Set before DialogResult so the flag is already in place when the caller regains control.
        m_bOk = True

        ' A checked _optManAuto_0 gives True; any other state, including _optManAuto_1 selected,
        ' gives False.
        m_bAfterSndRcv = _optManAuto_0.Checked

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_cmdOK_Click()", " Line = " & Erl())
    End Sub

    Private Sub frmManAutoSharing_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp.Caption")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK.Caption")

        _optManAuto_1.Text = FTApplication.GetLocalizedText(Me.Name, "optManAuto1.Caption")
        _optManAuto_0.Text = FTApplication.GetLocalizedText(Me.Name, "optManAuto0.Caption")

        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")

        ' The application title sits between two localized fragments, so each translation must
        ' read correctly around it.
        lblInformation.Text = FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1a") & " " & FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "lblInformation.Caption1b")

        m_bAfterSndRcv = False
        m_bOk = False

        ' Called last so the form appears only after its captions and flags are ready.
        Call FTHelper.ShowForm(Me)

        Exit Sub
ErrHandler:
        Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_Form_Load()", " Line = " & Erl())
    End Sub

    Public Property AfterSndRcv() As Boolean
        Get
            ' If anything here fails, the error is logged and the getter returns False, the
            ' Boolean default.
            On Error GoTo ErrHandler

            AfterSndRcv = m_bAfterSndRcv

            Exit Property
ErrHandler:
            Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_AfterSndRcv()", " Line = " & Erl())
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler

            m_bAfterSndRcv = Value

            Exit Property
ErrHandler:
            Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_AfterSndRcv()", " Line = " & Erl())
        End Set
    End Property

    Public Property OK() As Boolean
        Get
            ' As with AfterSndRcv, a failure here yields False, which callers read as cancelled.
            On Error GoTo ErrHandler

            OK = m_bOk

            Exit Property
ErrHandler:
            Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_OK()", " Line = " & Erl())
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler

            m_bOk = Value

            Exit Property
ErrHandler:
            Call FTErrorLogger.Log(Err, Err.Description, "frmManAutoSharing_OK()", " Line = " & Erl())
        End Set
    End Property
End Class
