''' <summary>
''' Lets the user pick a destination folder for a source folder identified by entry ID, then copies,
''' moves or leaves its items there and reopens the management panel on the destination. The caller
''' must set txtEntryidFromM before calling Init, because Init stores the panel and then Show raises
''' Load, which needs both the entry ID and the panel's icon list. cmdBrowse_Click checks the picked
''' folder and only then enables cmdMove. The option buttons set MoveType, which cmdMove_Click maps
''' to one of three FTMoveFolder calls, and closing drops both folder references.
''' </summary>
Public Class frmMoveFolder
    Inherits System.Windows.Forms.Form
    '##ModelId=51A3997B031C
    Private newFolder As Redemption.RDOFolder = Nothing
    '##ModelId=51A399AD03B9
    Private oldFolder As Redemption.RDOFolder = Nothing
    '##ModelId=51A3993D039E
    Public txtEntryidFromM As String
    '##ModelId=51A399710333
    Dim MoveType As Short
    '##ModelId=51A399B30186
    Dim bPaint As Boolean
    Dim _managementPanelDialog As frmManagement

    '##ModelId=51A39A17030D
    Public Enum MoveOptions As Integer
        st_Copy = 1
        st_Move = 2
        st_Leave = 3
    End Enum

    ''' <summary>
    ''' The field is assigned before Show because Show raises Load, which reads the panel's
    ''' FolderIcons and GetImageIndex.
    ''' </summary>
    Public Sub Init(ByVal ManagementPanelDialog As frmManagement)
        _managementPanelDialog = ManagementPanelDialog
        Me.Show()
    End Sub


    '##ModelId=51A399D80255
    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Dim ShrFolder As shareLite3.Folder

        ' If the picker raises an error, the assignment is skipped and newFolder keeps whatever it
        ' held before.
        On Error Resume Next

        newFolder = FTApplication.CurrentApplication.PickFolder(True, Me)

        On Error GoTo L0


        If Not newFolder Is Nothing Then

            ' Each rejection reopens the picker by calling this handler again and then returns;
            ' the cycle ends when the user picks an acceptable folder or cancels, and cancelling
            ' reaches the Else branch and disables cmdMove.
            If newFolder.DefaultItemType <> oldFolder.DefaultItemType Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox1a"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, _
                        FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "msgbox1b"))
                cmdBrowse_Click(cmdBrowse, New System.EventArgs())
                Exit Sub
            End If

            ' A folder that the helper reports as not shareable is rejected the same way.
            If FTHelper.FolderShareable(newFolder.EntryID, newFolder.StoreID) = False Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox2a"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, _
                        FTApplication.GetLocalizedText(Me.Name, "msgbox2b"))
                cmdBrowse_Click(cmdBrowse, New System.EventArgs())
                Exit Sub
            End If

            ' A failing lookup leaves ShrFolder as Nothing, so the folder is then accepted.
            On Error Resume Next

            ShrFolder = FTApplication.ShareLiteSession.Folders.Find(, newFolder.EntryID, newFolder.StoreID)

            On Error GoTo L0

            ' Any folder that the session's Folders.Find returns for these IDs is rejected, and
            ' the local reference is released before leaving.
            If Not ShrFolder Is Nothing Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox3a"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, _
                        FTApplication.GetLocalizedText(Me.Name, "msgbox3b"))
                cmdBrowse_Click(cmdBrowse, New System.EventArgs())
                ShrFolder = Nothing
                Exit Sub
            End If

            ' Only a folder that passed all three checks enables cmdMove.
            txtPath.Text = newFolder.FolderPath
            cmdMove.Enabled = True

        Else
            txtPath.Text = ""
            cmdMove.Enabled = False
        End If

        Exit Sub
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmMoveFolder_cmdBrowse()", " Line = " & Erl())
    End Sub

    '##ModelId=51A399F102D0
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Errors while closing are ignored.
        On Error Resume Next

        Me.Close()
    End Sub

    '##ModelId=51A39A0400D2
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error Resume Next

        ' Errors from showing help are ignored, so nothing is reported to the user.
        FTApplication.Activation.LorlaRel.ShowContextHelp("Reconfigure_Sharing_to_Other_Folder.htm")
    End Sub

    '##ModelId=51A39A0E0372
    Private Sub cmdMove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMove.Click
        Dim ManageFTMove As FTMoveFolder
        Dim ReturnString As String = ""

        On Error GoTo L0

        ManageFTMove = New FTMoveFolder

        ' Disabling the form blocks further clicks while the chosen operation runs.
        Me.Enabled = False

        Select Case MoveType
            Case MoveOptions.st_Copy
                ManageFTMove.CopyItems(oldFolder, newFolder)
            Case MoveOptions.st_Move
                ManageFTMove.MoveItems(oldFolder, newFolder)
            Case MoveOptions.st_Leave
                ManageFTMove.LeaveItems(oldFolder, newFolder)
        End Select

        ManageFTMove = Nothing

        ' The success message and panel refresh run only if the chosen call did not raise;
        ' otherwise control jumps to L0.
        MessageBox.Show(Me, FTApplication.GetLocalizedText(Me.Name, "msgbox4a"), FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "msgbox4b"), MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' The panel is reinitialised with the destination folder's IDs, so it switches to that
        ' folder.
        _managementPanelDialog.Init(newFolder.EntryID, newFolder.StoreID, False)
        ' Mono does not close a disabled form.
        Me.Enabled = True
        Me.Close()

        Exit Sub


L0:
        FTErrorLogger.Log(Err, Err.Description, "frmMoveFolder_cmdMove_Click()", " Line = " & Erl())
        ' After a failure the form is re-enabled and left open, so the user can pick again or
        ' cancel.
        Me.Enabled = True
    End Sub

    '##ModelId=51A39A330233
    Private Sub frmMoveFolder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L0

        ' A localization error jumps to L0 and ends Load before the source folder is read, so
        ' oldFolder stays Nothing.
        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")
        Frame1.Text = FTApplication.GetLocalizedText(Me.Name, "Frame1.Caption")
        Frame2.Text = FTApplication.GetLocalizedText(Me.Name, "Frame2.Caption")
        cmdBrowse.Text = FTApplication.GetLocalizedText(Me.Name, "cmdBrowse.Caption")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        optCopy.Text = FTApplication.GetLocalizedText(Me.Name, "optCopy.Caption")
        optMove.Text = FTApplication.GetLocalizedText(Me.Name, "optMove.Caption")
        optLeave.Text = FTApplication.GetLocalizedText(Me.Name, "optLeave.Caption")
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp.Caption")
        cmdMove.Text = FTApplication.GetLocalizedText(Me.Name, "cmdMove.Caption")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel.Caption")

        On Error GoTo L1

        ' The entry ID is cleared once the folder is resolved.
        oldFolder = FTApplication.RDOSession.GetFolderFromID(txtEntryidFromM)
        txtEntryidFromM = ""
        lblPath.Text = oldFolder.FolderPath

        ' This uses the panel stored by Init; if Init was not called first, the error goes to L1.
        imgIcon.Image = _managementPanelDialog.FolderIcons.Images(_managementPanelDialog.GetImageIndex(oldFolder))

        MoveType = MoveOptions.st_Copy

        Exit Sub
L0:

        FTErrorLogger.Log(Err, Err.Description, "frmMoveFolder_Form_Load()", " No string file Line = " & Erl())
        Exit Sub
L1:
        FTErrorLogger.Log(Err, Err.Description, "frmMoveFolder_Form_Load()", " Line = " & Erl())
    End Sub

    '##ModelId=51A39A580084
    Private Sub frmMoveFolder_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next

        ' Both folder references are released whenever the form closes, whether through Cancel or
        ' after a successful operation.
        newFolder = Nothing
        oldFolder = Nothing

        ' Cancel is left unchanged, so closing is never blocked here.

    End Sub

    '##ModelId=51A39A7C029F
    Private Sub optCopy_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCopy.CheckedChanged
        ' CheckedChanged fires both for the button losing the check and for the one gaining it, so
        ' only the newly checked button updates MoveType.
        If eventSender.Checked Then

            On Error Resume Next

            MoveType = MoveOptions.st_Copy
        End If
    End Sub

    '##ModelId=51A39A84003E
    Private Sub optLeave_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLeave.CheckedChanged
        ' Same pattern: MoveType changes only when this button becomes checked.
        If eventSender.Checked Then

            On Error Resume Next

            MoveType = MoveOptions.st_Leave
        End If
    End Sub

    '##ModelId=51A39A880022
    Private Sub optMove_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMove.CheckedChanged
        ' Same pattern: MoveType changes only when this button becomes checked.
        If eventSender.Checked Then

            On Error Resume Next

            MoveType = MoveOptions.st_Move
        End If
    End Sub
End Class
