' Shows a localized wait message. The caller must set Caption before the form loads, because Load
' copies it into the title once.
Option Strict Off
Option Explicit On

Public Class frmPleaseWait
	Private _Text As String 'form caption
	
	Public Property Caption() As String
		Get
			Caption = _Text
		End Get
		Set(ByVal Value As String)
			_Text = value
		End Set
	End Property
	
	Private Sub frmPleaseWait_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try 
			Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
            Me.Text = _Text
		Catch e As Exception
			' Load errors are logged with the stack trace in place of a procedure name rather than
			' raised.
			Call FTErrorLogger.Log(Nothing, e.Message, e.StackTrace, "")
		End Try
	End Sub
End Class
