' Declares the designer-generated half of a Windows Forms form, which holds a folder TreeView with
' an ImageList of icons, a four-column recipients ListView, a Panel, and a context menu of four
' commands split by one separator. It also holds private collections, flags and counters, while
' the constructor and Dispose are the only methods with logic.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FolderTree As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lvRecipients As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents FolderIcons As System.Windows.Forms.ImageList
    Friend WithEvents MPContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowUpdatesReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveRemindersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReconfigurateToOtherFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableFolderSharingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Dim cDisabledRecipients As Collection
    Dim cContacts As Collection
    ''' <summary>
    ''' Only this Collection is created at declaration; cDisabledRecipients and cContacts stay
    ''' Nothing until assigned.
    ''' </summary>
    Dim RemovedMP As New Collection
    Dim SenderEmail As String = ""
    Dim OldNode As TreeNode
    ''' <summary>
    ''' Public, unlike the other state fields, so code outside the form can read or set it.
    ''' </summary>
    Public WasChanges As Boolean
    Dim ItemChecked As Boolean
    Dim ListIDstr As String
    Dim m_iDefaultItemType As Redemption.rdoItemType
    Dim bCancel As Boolean

    Dim m_bNeedToSave As Boolean
    Dim iListItemsCountOnStart As Short
#Region "constructor"
    Private OutsideCall As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

    Private bPaint As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' AndAlso skips components.Dispose when disposing is False or the container was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
