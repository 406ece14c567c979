' Declares the wizard form's tab pages, user list views and progress bar, plus the step, flag,
' password and mail-text fields that the form's other partial parts share. The constructor builds
' the controls through InitializeComponent, and Dispose releases the designer's component
' container before handing off to the base form.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports JaldaRel.Licensing.Wrapper
Imports JaldaRel.Language
Imports JaldaRel.Utils
Imports System.Data.SQLite

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any Handles clauses on these controls attach automatically when
    ''' InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents lvUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvResendUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar

    Dim m_iStep As Short
    Dim m_bOnTop As Boolean
    Dim m_bSharedFolder As Boolean
    Dim m_bSelect As Boolean
    Dim m_sPassword As String
    Dim m_bClosingFromCode As Boolean

    'Wizard Progress Bar

#Region "Message Recover Wizard"
    Dim m_sSenderEmail As String
    Dim cSubFolders As Collection
#End Region

#Region "Resend failed messages"
    Dim m_sNewMails As String
    Dim m_sOldMails As String
#End Region
    Dim m_bSharedSubFolders As Boolean

#Region "Filters"

#End Region

    ''' <summary>
    ''' Because the event is Shared, subscribers attach to the type rather than to one form, and
    ''' they stay referenced until removed.
    ''' </summary>
    Public Shared Event OnFiltered As OnFilteredEventHandler

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents controls exist before any other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if releasing the components throws.
        Try
            ' Components are released only on explicit disposal, and the Nothing check covers a
            ' form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
