''' <summary>
''' Shows a modal dialog that offers to activate, buy or get help for the security pack, and reports
''' through Init whether activation ended up valid. Init blocks in ShowDialog while the button
''' handlers run. cmdActivate_Click is the only place that sets m_bActivated, and Init returns that
''' flag once the dialog closes. Load fills each caption with text looked up by the form name, and
''' every handler logs its errors rather than raising them.
''' </summary>
Public Class frmActivateBuyEncrypt
    ''' <summary>
    ''' Stays False unless activation is found valid, so closing the dialog through Cancel, Buy or
    ''' the window makes Init return False.
    ''' </summary>
    Private m_bActivated As Boolean
    Public Function Init() As Boolean
        On Error GoTo locError
        Me.ShowDialog()
        ' Read only after ShowDialog returns, so it holds whatever the activate button recorded.
        Init = m_bActivated
        Exit Function
locError:
        Call FTErrorLogger.Log(Err, Err.Description, "frmActivateBuyEncrypt_Init()", "Line = " & Erl())
    End Function

    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        On Error GoTo locError
        ' An activation that is already valid is accepted without showing the activation screen,
        ' and the form stays open.
        If (FTApplication.Zip.ActivationState = SecurityEdition.eActivationState.eActivationState_Valid) Then
            m_bActivated = True
            Exit Sub
        End If
        Call FTApplication.Zip.ShowActivate()
        ' RefreshActivation checks the state again after the user's attempt, and the form closes
        ' whatever the result.
        If (FTApplication.Zip.RefreshActivation() = SecurityEdition.eActivationState.eActivationState_Valid) Then
            m_bActivated = True
        End If
        Call Me.Close()
        Exit Sub
locError:
        Call FTErrorLogger.Log(Err, Err.Description, "frmActivateBuyEncrypt_cmdActivate_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuy.Click
        Dim lzInet As String = ""
        On Error GoTo locError
        ' The purchase page is picked by application title, with the current language added as a
        ' query value.
        If (FTApplication.Title = "ShareO") Then
            lzInet = "http://www.vendor.example/purchase_shareoutlook.asp?lang=" & FTApplication.Language
        ElseIf (FTApplication.Title = "ShareContacts") Then
            lzInet = "http://www.vendor.example/purchase_contacts.asp?lang=" & FTApplication.Language
        ElseIf (FTApplication.Title = "ShareCalendar") Then
            lzInet = "http://www.vendor.example/purchase_calendar.asp?lang=" & FTApplication.Language
        End If
        System.Diagnostics.Process.Start(lzInet)
        Exit Sub
locError:
        Call FTErrorLogger.Log(Err, Err.Description, "frmActivateBuyEncrypt_cmdBuy_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Call Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error GoTo locError
        Call FTApplication.Activation.LorlaRel.ShowContextHelp("Security_Pack.htm")
        Exit Sub
locError:
        Call FTErrorLogger.Log(Err, Err.Description, "frmActivateBuyEncrypt_cmdHelp_Click()", "Line = " & Erl())
    End Sub

    Private Sub frmActivateBuyEncrypt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo locError
        ' The caption is the application title followed by the localized suffix.
        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Me.Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
        Me.cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
        Me.cmdBuy.Text = FTApplication.GetLocalizedText(Me.Name, "cmdBuy")
        Me.cmdActivate.Text = FTApplication.GetLocalizedText(Me.Name, "cmdActivate")
        Me.cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")
        Exit Sub
locError:
        Call FTErrorLogger.Log(Err, Err.Description, "frmActivateBuyEncrypt_Form_Load()", "Line = " & Erl())
    End Sub
End Class
