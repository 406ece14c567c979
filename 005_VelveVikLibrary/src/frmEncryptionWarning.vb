' Shows a modal, localized warning dialog and reports whether the user confirmed it. Callers use
' Init, which blocks in ShowDialog while the Load handler fills every caption from the
' localization table. Load then pushes the labels, separator line, buttons and form height
' downward so longer translated texts get room. GetLinesToExtend estimates each label's extra
' lines from its text length, and a running total of those lines, at 240 twips each, shifts
' everything below that label. OK sets a private flag before closing, which Init turns into True;
' any other way of closing leaves it False.
Option Strict Off
Option Explicit On
Imports JaldaRel.Licensing.Wrapper
Imports JaldaRel.Utils.Localization
Public Class frmEncryptionWarning
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Written only by cmdOK_Click and read by Init once ShowDialog returns. It starts False, so
    ''' Cancel, the title bar close button or an error all make Init return False.
    ''' </summary>
    Private m_bOK As Boolean
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        '********************************************************************************
        'Purpose: Close dialog without confirming.
        '********************************************************************************
        On Error GoTo Err_Renamed

        ' Closing ends the modal loop in Init without touching m_bOK.
        Close()

        'Rückgabewert erfolgreich
        Exit Sub

Err_Renamed:
        ' Each handler logs its error and swallows it, so the caller never sees an exception from
        ' this form.
        FTErrorLogger.Log(Err, Err.Description, "frmEncryptionWarning_cmdCancel_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        '********************************************************************************
        'Purpose: Show Help.
        '********************************************************************************
        On Error GoTo Err_Renamed

        FTApplication.Activation.LorlaRel.ShowContextHelp("")

        'Rückgabewert erfolgreich
        Exit Sub

Err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmEncryptionWarning_cmdHelp_Click()", "Line = " & Erl())
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        '********************************************************************************
        'Purpose: Confirm and close dialog.
        '********************************************************************************
        On Error GoTo Err_Renamed

        ' The flag is written before Close, so it already holds True when ShowDialog returns in
        ' Init.
        m_bOK = True

        Close()

        'Rückgabewert erfolgreich
        Exit Sub

Err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmEncryptionWarning_cmdOK_Click()", "Line = " & Erl())
    End Sub

    Private Sub frmEncryptionWarning_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '********************************************************************************
        'Purpose: Form Load
        '********************************************************************************
        Dim lMultilineCompensation As Integer
        ' An error anywhere below jumps to the log call and leaves the remaining controls unmoved,
        ' but the form is still shown.
        On Error GoTo Err_Renamed

        '--- Lokalisieren Formreferenzen ---
        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")

        '--- Lokalisieren Kontrollreferenzen ---
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp")
        ' Each literal key is looked up under this form's Name, so a caption appears only if the
        ' localization table has an entry with exactly that key.
        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3")
        Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4")
        Label5.Text = FTApplication.GetLocalizedText(Me.Name, "Label5")
        Label6.Text = FTApplication.GetLocalizedText(Me.Name, "Label6")
        Label7.Text = FTApplication.GetLocalizedText(Me.Name, "Label7")
        Label8.Text = FTApplication.GetLocalizedText(Me.Name, "Label8")
        Label9.Text = FTApplication.GetLocalizedText(Me.Name, "Label9")
        Label10.Text = FTApplication.GetLocalizedText(Me.Name, "Label10")
        Label11.Text = FTApplication.GetLocalizedText(Me.Name, "Label11")
        Label12.Text = FTApplication.GetLocalizedText(Me.Name, "Label12")
        Label13.Text = FTApplication.GetLocalizedText(Me.Name, "Label13")
        Label14.Text = FTApplication.GetLocalizedText(Me.Name, "Label14")

        '--- Formposition anpassen ---
        Label1.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label1.Top) + (lMultilineCompensation * 240))
        ' Captions must be localized before this point because the extra lines are measured from
        ' the translated text length. Each label is first shifted by the lines added above it, and
        ' only then are its own lines added. The first shift adds nothing, because the running
        ' total is still 0. If Label1 needs 2 extra lines, Label2 moves down 480 twips.
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label1, 71, 71)

        Label2.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label2.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label2, 71, 71)

        Label3.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label3.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label3, 71, 71)

        Label4.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label4.Top) + (lMultilineCompensation * 240))
        ' Label4 measures against 80 characters per line. A 170-character text gives 170/80 =
        ' 2.125, rounded up to 3, minus 1, so 2 extra lines.
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label4, 80, 80)

        Label5.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label5.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label5, 164)

        Label6.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label6.Top) + (lMultilineCompensation * 240))
        ' With only one argument, the line width defaults to 92. A 100-character text gives 100/92
        ' ≈ 1.09, rounded up to 2, minus 1, so 1 extra line.
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label6, 92)

        Label7.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label7.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label7, 164)

        Label8.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label8.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label8, 71)

        Label9.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label9.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label9, 92)

        Label10.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label10.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label10, 92)

        Label11.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label11.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label11, 92)

        Label12.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label12.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label12, 92)

        Label13.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label13.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label13, 71, 71)

        Label14.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Label14.Top) + (lMultilineCompensation * 240))
        lMultilineCompensation = lMultilineCompensation + GetLinesToExtend(Label14, 92)

        ' The separator and the buttons sit below every label, so they move by the full
        ' accumulated total.
        Line1.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Line1.Top) + (lMultilineCompensation * 240))

        cmdHelp.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(cmdHelp.Top) + (lMultilineCompensation * 240))

        cmdOK.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(cmdOK.Top) + (lMultilineCompensation * 240))
        cmdCancel.Top = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(cmdCancel.Top) + (lMultilineCompensation * 240))

        ' The form grows by the same amount, so the shifted buttons stay inside the client area.
        Me.Height = FTHelper.TwipsToPixelsY(FTHelper.PixelsToTwipsY(Me.Height) + (lMultilineCompensation * 240))

        'Rückgabewert erfolgreich
        Exit Sub

Err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmEncryptionWarning_Form_Load()", "Line = " & Erl())
    End Sub
    Public Function Init() As Boolean
        '********************************************************************************
        'Purpose: Show warning 
        'Returns: Pressed button
        '********************************************************************************
        On Error GoTo Err_Renamed

        ' ShowDialog blocks until one of the handlers calls Close. The Load handler runs inside
        ' this call.
        Me.ShowDialog()

        ' Init defaults to False, so only a confirmed close, and not an error, yields True.
        If m_bOK Then
            Init = True
        End If

        'Rückgabewert erfolgreich
        Exit Function

Err_Renamed:
        FTErrorLogger.Log(Err, Err.Description, "frmEncryptionWarning_Init()", "Line = " & Erl())
    End Function
    ''' <summary>
    ''' Returns how many extra lines a label needs beyond its designed height. lFitChars is the number
    ''' of characters that already fit, and lCharsPerLine is the characters per line. Returns 0 when the
    ''' text fits or an error is logged.
    ''' </summary>
    Private Function GetLinesToExtend(ByRef ctrl As System.Windows.Forms.Control, ByRef lFitChars As Object, Optional ByRef lCharsPerLine As Integer = 92) As Integer
        '********************************************************************************
        'Purpose : Retrieve Zeilen to extends control
        'Returns : Lines to extend
        '********************************************************************************
        On Error GoTo Err_Renamed

        Dim lLines_extended As Integer


        ' lFitChars is an Object, so this comparison is late-bound. Text no longer than lFitChars needs
        ' no extra lines.
        If Len(ctrl.Text) > lFitChars Then
            ' Dividing with / gives a Double, and assigning it to an Integer rounds it half to
            ' even. For example, 230/92 = 2.5 becomes 2.
            lLines_extended = Len(ctrl.Text) / lCharsPerLine

            ' Together with the rounding above, this makes an exact ceiling. For 2.5 rounded to 2,
            ' the quotient is larger, so the result becomes 3. For 260/92 ≈ 2.83 rounded to 3, it
            ' is not larger, so the result stays 3.
            If (Len(ctrl.Text) / lCharsPerLine) > lLines_extended Then lLines_extended = lLines_extended + 1

            ' Removes the lines the label already has: one when lFitChars is below two lines' worth,
            ' otherwise two. For Label5 (164, 92), 164 < 184, so a 200-character text needs 3 - 1
            ' = 2 extra lines.
            If lFitChars < (lCharsPerLine * 2) Then
                lLines_extended = lLines_extended - 1
            Else
                lLines_extended = lLines_extended - 2
            End If

            ' Clamps the result at zero, so the caller's running total never shrinks.
            GetLinesToExtend = IIf(lLines_extended > 0, lLines_extended, 0)
        End If

        'Rückgabewert erfolgreich
        Exit Function

Err_Renamed:
        ' On error, the function returns whatever was assigned to it, which is 0 if the error came
        ' before the assignment.
        FTErrorLogger.Log(Err, Err.Description, "frmEncryptionWarning_GetLinesToExtend()", "Line = " & Erl())
    End Function
End Class
