' Reports errors through the activation's logger when one exists and otherwise in a message box.
' Nothing is logged while the application is disposing or before activation exists.
#Region "Imports"
Imports JaldaRel.Licensing.Wrapper
#End Region

Public Class FTErrorLogger

    Private Const FileName As String = "errors.log"
    Private Const LIBERRORLOG As String = "ShareLite.log"
    Private Const SUPPORT_ADR As String = "support@helpdesk.example"
#Region "Logging"

    Public Shared Sub Log(Optional error_Renamed As ErrObject = Nothing, Optional tDescription As String = "", Optional ErrProcedure As String = "", Optional ByVal Comments As String = "")

        Try
            If VelveVik.Library.FTApplication.Disposing Then
                Exit Sub
            End If
            If VelveVik.Library.FTApplication.Activation Is Nothing Then
                Exit Sub
            End If

            If VelveVik.Library.FTApplication.Activation.LorlaRel IsNot Nothing Then
                ' The procedure and comments are joined with no separator into one field. The
                ' entry is logged at error level under exception management.
                VelveVik.Library.FTApplication.Activation.LorlaRel.LogMsg(tDescription, 0, ErrProcedure & Comments, ELogType.LT_ERROR, eLogLevel.LC_EXCEPTION_MANAGEMENT)
            Else
                MessageBox.Show(tDescription + " in " + ErrProcedure + " " + Comments)
            End If
        Catch exs As System.Exception
            ' A failure inside logging is shown directly with its stack trace, so no exception
            ' leaves Log.
            System.Windows.Forms.MessageBox.Show(exs.Message + exs.StackTrace) ' erreur de version

        End Try

    End Sub

#End Region

End Class
