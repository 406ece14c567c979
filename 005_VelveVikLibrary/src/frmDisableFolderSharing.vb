' Runs a modal dialog that changes how one message-store folder, opened through Redemption, takes
' part in sharing: pause sharing, resume it, remove the current user, or remove everyone. Init
' resolves the folder, picks captions from the local sharing-off flag and blocks in ShowDialog.
' The option handlers store the choice in SelectedType and enable OK. cmdOK_Click then applies it
' through the ShareLite session, the SQLite database, removal mails and the management panel. The
' form must be opened through Init, because the handlers rely on oFolder and _managementPanel
' being set there.
Option Explicit On

Imports System.Data.SQLite
Imports Redemption
Imports shareLite3

#Region "Options :"

Public Class frmDisableFolderSharing

#Region "Constants"

    ''' <summary>
    ''' Share and Temporary come from the same option button; which one applies depends on whether
    ''' sharing is already switched off locally for the folder.
    ''' </summary>
    Public Enum UnShareType
        Share = 0

        Temporary = 1

        ' delete me
        RemoveMe = 2

        ' delete all
        RemoveAll = 3
    End Enum

#End Region

#Region "Module Variables"

    ''' <summary>
    ''' Set by Init and released once ShowDialog returns; every handler that reads it assumes Init
    ''' resolved the folder.
    ''' </summary>
    Private oFolder As RDOFolder = Nothing
    ''' <summary>
    ''' Starts as Share (0) and changes only when an option button is checked.
    ''' </summary>
    Private SelectedType As UnShareType

    Private _managementPanel As frmManagement

#End Region

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Init"

    ''' <summary>
    ''' Returns without showing the dialog if the ID is empty or does not resolve to a folder. Any
    ''' error is logged with the failing line from Erl.
    ''' </summary>
    Public Sub Init(ByRef folderID As String, ByRef ManagementPanel As Library.frmManagement)
        On Error GoTo err_

        If folderID = "" Then
            Exit Sub
        End If

        oFolder = FTApplication.RDOSession.GetFolderFromID(folderID)
        If oFolder Is Nothing Then
            Exit Sub
        End If
        ' If the flag is set, sharing is already off, so the first option's captions offer to turn
        ' it back on instead of pausing it.
        If FTApplication.Database.GetFlag(folderID, eFlags.FLT_LocalFolderSharingOff) Then
            Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4.Caption2")
            optTemp.Text = FTApplication.GetLocalizedText(Me.Name, "optTemp.Caption2")
            Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Captionb")

        Else
            Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4.Caption1")
            optTemp.Text = FTApplication.GetLocalizedText(Me.Name, "optTemp.Caption1")
            Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Captiona")
        End If
        Label1.Text = FTHelper.GetFolderPath(oFolder)
        _managementPanel = ManagementPanel
        ' Blocks here while the user chooses; cmdOK_Click runs inside this call and uses the
        ' fields set above.
        ShowDialog()
        oFolder = Nothing

        Exit Sub
err_:
        FTErrorLogger.Log(Err, Err.Description, "frmDisableFolderSharing_Init()", " Line = " & Erl())
    End Sub

#End Region

#Region "cmdCancel_Click"

    ''' <summary>
    ''' Closes without touching the folder, database or panel.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Me.Close()
    End Sub

#End Region

#Region "cmdHelp_Click"

    ''' <summary>
    ''' Failures while opening the help topic are ignored.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error Resume Next
        FTApplication.Activation.LorlaRel.ShowContextHelp("Disable_re-enable_folder_sharing.htm")

    End Sub

#End Region

#Region "cmdOK_Click"

    ''' <summary>
    ''' Every branch first detaches the folder from the ShareLite session, then updates the
    ''' database, mail and panel for the chosen type. An error jumps to err_, which logs it and
    ''' skips Me.Close.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo err_

        Dim WasDeleteProcessor As Boolean
        Dim ShareLite As Folder
        Dim RecipientsString As String
        Dim REMOVED As frmManagement.STRUCT_REMOVEDMAIL
        ' Hidden rather than closed so the folder fields stay usable until the work finishes.
        Me.Hide()

        Select Case SelectedType
            Case UnShareType.Share

                ' Remove runs under Resume Next, so a folder that is not in the session list does
                ' not abort the branch.
                On Error Resume Next
                FTApplication.ShareLiteSession.Folders.Remove(oFolder.EntryID)

                On Error GoTo err_
                ' Re-registered under the universal ID stored in the database, and its events are
                ' ignored from now on.
                ShareLite = FTApplication.ShareLiteSession.Folders.Add(oFolder.EntryID, oFolder.StoreID, FTApplication.Database.GetUniversalIDFromDB(oFolder.EntryID))
                ShareLite.IgnoreEvents = True
                On Error GoTo err_
                ' Clearing the flag makes the next Init show the pause captions again.
                FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, eFlags.FLT_LocalFolderSharingOff, False)
                _managementPanel.WasChanges = False
                _managementPanel.Init(oFolder.EntryID, oFolder.StoreID, False)
                FTHelper.SendRecipients(oFolder.EntryID, False)

            Case UnShareType.Temporary
                On Error Resume Next
                FTApplication.ShareLiteSession.Folders.Remove(oFolder.EntryID)

                On Error GoTo err_
                FTApplication.Database.SetFlag(oFolder.EntryID, oFolder.StoreID, eFlags.FLT_LocalFolderSharingOff, True)
                _managementPanel.WasChanges = False

                RecipientsString = FTApplication.Database.GetRecipientString(oFolder.EntryID, True)
                REMOVED.folderID = oFolder.EntryID
                REMOVED.tBCC = RecipientsString
                ' For address a@x and GUID g the text is ":StartOfRemoved:a@x; :EndOfRemoved::g:".
                ' It lists only the current user and carries no Delete or Clean marker.
                REMOVED.tText = ":StartOfRemoved:" & FTApplication.UserInfo.Email & "; :EndOfRemoved::" & FTApplication.Database.GetMyGUID() & ":"
                REMOVED.WasMail = False
                FTHelper.CreateRemovedMail(REMOVED)

                _managementPanel.Init(oFolder.EntryID, oFolder.StoreID, False)

            Case UnShareType.RemoveMe

                On Error Resume Next
                FTApplication.ShareLiteSession.Folders.Remove(oFolder.EntryID)

                On Error GoTo err_
                RecipientsString = FTApplication.Database.GetRecipientString(oFolder.EntryID, True)
                REMOVED.folderID = oFolder.EntryID
                REMOVED.tBCC = RecipientsString
                ' Same layout as the temporary case plus ":Delete::Clean::", e.g.
                ' ":StartOfRemoved:a@x; :EndOfRemoved::Delete::Clean::g:".
                REMOVED.tText = ":StartOfRemoved:" & FTApplication.UserInfo.Email & "; :EndOfRemoved::Delete::Clean::" & FTApplication.Database.GetMyGUID() & ":"
                REMOVED.WasMail = False
                FTHelper.CreateRemovedMail(REMOVED)

                ' One command keeps the bound @folderID parameter across both DELETE statements,
                ' so only CommandText changes between them.
                Using cmd As New SQLiteCommand(FTApplication.Database.Connection())
                    cmd.Parameters.Add("@folderID", System.Data.DbType.String).Value = oFolder.EntryID

                    cmd.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    cmd.ExecuteNonQuery()
                End Using

                ' The delete-propagation flag is read before RemoveItemsFromShareLite runs.
                ' Subfolders are processed with the same REMOVED record only if the flag was set.
                WasDeleteProcessor = FTApplication.Database.GetFlag(oFolder.EntryID, eFlags.FLT_DeletePropagation)
                FTHelper.RemoveItemsFromShareLite(oFolder.EntryID)

                If WasDeleteProcessor = True Then
                    FTHelper.ApplyDeletionForAllSubFolders(oFolder.EntryID, True, REMOVED)
                End If

                _managementPanel.WasChanges = False
                _managementPanel.Init(oFolder.EntryID, oFolder.StoreID, False)

            ' Unlike RemoveMe, the removal text lists every recipient rather than the current
            ' user.
            Case UnShareType.RemoveAll

                On Error Resume Next
                FTApplication.ShareLiteSession.Folders.Remove(oFolder.EntryID)

                On Error GoTo err_
                RecipientsString = FTApplication.Database.GetRecipientString(oFolder.EntryID, True)
                REMOVED.folderID = oFolder.EntryID
                REMOVED.tBCC = RecipientsString
                ' Uses the full recipient string between the markers and adds only ":Clean::" with
                ' no Delete marker, e.g. ":StartOfRemoved:r1; r2; :EndOfRemoved::Clean::g:".
                REMOVED.tText = ":StartOfRemoved:" & RecipientsString & "; :EndOfRemoved::Clean::" & FTApplication.Database.GetMyGUID() & ":"
                REMOVED.WasMail = False
                FTHelper.CreateRemovedMail(REMOVED)

                Using cmd As New SQLiteCommand(FTApplication.Database.Connection())
                    cmd.Parameters.Add("@folderID", System.Data.DbType.String).Value = oFolder.EntryID

                    cmd.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    cmd.ExecuteNonQuery()
                End Using

                WasDeleteProcessor = FTApplication.Database.GetFlag(oFolder.EntryID, eFlags.FLT_DeletePropagation)
                FTHelper.RemoveItemsFromShareLite(oFolder.EntryID)

                If WasDeleteProcessor = True Then
                    FTHelper.ApplyDeletionForAllSubFolders(oFolder.EntryID, True, REMOVED)
                End If

                _managementPanel.WasChanges = False
                _managementPanel.Init(oFolder.EntryID, oFolder.StoreID, False)
        End Select

        ' Reached only when the chosen branch finished without error.
        Me.Close()

        Exit Sub
err_:
        FTErrorLogger.Log(Err, Err.Description, "frmDisableFolderSharing_cmdOK_Click()", " Line = " & Erl())
    End Sub

#End Region

    ''' <summary>
    ''' Localizes every caption that Init does not set, then unchecks all three options so the user
    ''' must pick one. A missing string is logged as a missing string file.
    ''' </summary>
    Private Sub frmDisableFolderSharing_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo err_
        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        optRemove.Text = FTApplication.GetLocalizedText(Me.Name, "optRemove.Caption")
        Label5.Text = FTApplication.GetLocalizedText(Me.Name, "Label5.Caption")
        Label7.Text = FTApplication.GetLocalizedText(Me.Name, "Label7.Caption")
        optUnshare.Text = FTApplication.GetLocalizedText(Me.Name, "optUnshare.Caption")
        Label6.Text = FTApplication.GetLocalizedText(Me.Name, "Label6.Caption")
        Label8.Text = FTApplication.GetLocalizedText(Me.Name, "Label8.Caption")

        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK.Caption")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp.Caption")

        ' The unchecking runs under Resume Next, so a failure there is not logged.
        On Error Resume Next
        optTemp.Checked = False
        optRemove.Checked = False
        optUnshare.Checked = False

        Exit Sub
err_:
        FTErrorLogger.Log(Err, Err.Description, "frmDisableFolderSharing_Form_Load()", " No string file Line = " & Erl())
    End Sub

#Region "Controls Event"

    ''' <summary>
    ''' Chooses removal of the current user only.
    ''' </summary>
    Private Sub optRemove_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRemove.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            SelectedType = UnShareType.RemoveMe
            cmdOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads the same flag as Init, so the chosen type matches the caption shown: Share when
    ''' sharing is off, Temporary otherwise.
    ''' </summary>
    Private Sub optTemp_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTemp.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            If FTApplication.Database.GetFlag(oFolder.EntryID, eFlags.FLT_LocalFolderSharingOff) Then
                SelectedType = UnShareType.Share
            Else
                SelectedType = UnShareType.Temporary
            End If
            cmdOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses removal of all recipients.
    ''' </summary>
    Private Sub optUnshare_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUnshare.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            SelectedType = UnShareType.RemoveAll
            cmdOK.Enabled = True
        End If
    End Sub

#End Region

End Class

#End Region
