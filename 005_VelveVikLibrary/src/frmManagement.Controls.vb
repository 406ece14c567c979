' Holds the form's control fields and a helper that picks an image index for a Redemption folder
' from its default item type. The fields are declared WithEvents, so event handlers elsewhere in
' the partial class can bind to them with Handles clauses. The helper reads the folder's item
' type. For mail and post folders it also compares the folder's name with the session's default
' Inbox, Drafts, Deleted Items, Sent Mail and Outbox folders, asking FTApplication.RDOSession for
' each in turn.
Imports Microsoft.Win32

Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls are Public, so code outside the form can reach them directly as well as through
    ''' its events.
    ''' </summary>
    Public WithEvents pbIcon As System.Windows.Forms.PictureBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents MainFrame1 As System.Windows.Forms.Panel
    Public WithEvents lblHeading As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents PictureBox_of_MainFrame1 As System.Windows.Forms.Panel
    Public WithEvents chkSubfolders As System.Windows.Forms.CheckBox
    Public WithEvents cmdResend As System.Windows.Forms.Button
    Public WithEvents CalendarCheckBoxes As System.Windows.Forms.Panel
    Public WithEvents chkHolidays As System.Windows.Forms.CheckBox
    Public WithEvents chkBirthdaysAnniversaries As System.Windows.Forms.CheckBox
    Public WithEvents chkPrivateAsBlank As System.Windows.Forms.CheckBox
    Public WithEvents cmdMove As System.Windows.Forms.Button
    Public WithEvents cmdUpdatesOptions As System.Windows.Forms.Button
    Public WithEvents cmdChangeRights As System.Windows.Forms.Button
    Public WithEvents cmdLinks As System.Windows.Forms.Button
    Public WithEvents chkNewMsgByDflt As System.Windows.Forms.CheckBox
    Public WithEvents cboUpdateManually As System.Windows.Forms.ComboBox
    Public WithEvents cmdUnsubscribe As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents chkComments As System.Windows.Forms.CheckBox
    Public WithEvents chkPrivateOrPersonal As System.Windows.Forms.CheckBox
    Public WithEvents chkAttachments As System.Windows.Forms.CheckBox
    Public WithEvents chkMarkItemAsPrivate As System.Windows.Forms.CheckBox
    Public WithEvents cmdLinks2 As System.Windows.Forms.Button
    Public WithEvents lblUpdateManually As System.Windows.Forms.Label
    Public WithEvents lblShareGroup As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Image7 As System.Windows.Forms.PictureBox
    Public WithEvents Line5 As System.Windows.Forms.Label
    Public WithEvents Line10 As System.Windows.Forms.Label
    Public WithEvents Line6 As System.Windows.Forms.Label
    Public WithEvents Image4 As System.Windows.Forms.PictureBox
    Public WithEvents Image3 As System.Windows.Forms.PictureBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents lblInformation1 As System.Windows.Forms.Label
    Public WithEvents lblSender2 As System.Windows.Forms.Label
    Public WithEvents lblSender As System.Windows.Forms.Label
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button

#Region "Treeview Functions"

    ''' <summary>
    ''' Returns a Short index, with 0 for appointment folders. Any item type not tested here, and
    ''' any exception, leaves the function without a Return, so VB gives the Short default of 0.
    ''' That is the same value a calendar folder gets.
    ''' </summary>
    Public Function GetImageIndex(ByVal tFolder As Redemption.RDOFolder) As Short
        Try
            ' Reading DefaultItemType and the later default-folder lookups can throw. Everything
            ' sits in one Try, so a failure is logged rather than raised to the caller.
            Dim t As Redemption.rdoItemType = tFolder.DefaultItemType
            If t = Redemption.rdoItemType.olAppointmentItem Then Return 0
            If t = Redemption.rdoItemType.olContactItem Or t = Redemption.rdoItemType.olDistributionListItem Then Return 1
            If t = Redemption.rdoItemType.olJournalItem Then Return 5
            ' Matching is by display name only, so a mail folder anywhere in the tree that has the
            ' Inbox's name gets 4. Lookups run in order and stop at the first match. A Sent Mail
            ' folder costs four GetDefaultFolder calls before returning 10, and a custom mail
            ' folder costs five before getting 9.
            If t = Redemption.rdoItemType.olMailItem Or t = Redemption.rdoItemType.olPostItem Then
                Dim s As String = tFolder.Name
                If s = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Name Then
                    Return 4
                ElseIf s = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts).Name Then
                    Return 3
                ElseIf s = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems).Name Then
                    Return 2
                ElseIf s = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).Name Then
                    Return 10
                ElseIf s = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderOutbox).Name Then
                    Return 7
                Else
                    Return 9
                End If
            End If
            ' Note and task folders are tested only after the mail branch, but that branch returns
            ' in every case, so the order does not change the result.
            If t = Redemption.rdoItemType.olNoteItem Then Return 6
            If t = Redemption.rdoItemType.olTaskItem Then Return 11
        Catch ex As Exception
            ' The message and stack trace are logged, then execution reaches End Function and the
            ' caller receives 0.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

#End Region

End Class
