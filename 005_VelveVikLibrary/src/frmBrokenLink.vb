' Asks the user what to do about a file path that no longer resolves, shown as a modal dialog.
' IsNotBroken stores the path in txtPath and waits in ShowDialog. Load fills the captions and
' shows the file and folder names, and the Browse, Delete and Ignore buttons each record a
' BrokenLinkAction in BrokeAction and close the form. Only Browse sets Fixed, so IsNotBroken
' returns the path only when a replacement file was copied onto it, and an empty string otherwise.
' The Closing handler turns a dismissal with no recorded choice into an Ignore.
Imports System.IO
Imports System.ComponentModel
Public Class frmBrokenLink
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Browse sets this only after a successful copy, and Delete clears it. It is the only state
    ''' IsNotBroken reads for its result.
    ''' </summary>
    Private Fixed As Boolean
    Private txtPath As String
    Private txtNewPath As String
    Private BrokeAction As BrokenLinkAction

    ''' <summary>
    ''' Load sets br_NoActionTaken, and Closing replaces it with br_Ignore or br_IgnoreAll, so a
    ''' closed dialog never keeps it.
    ''' </summary>
    Enum BrokenLinkAction
        br_NoActionTaken = -1
        br_NotBroken = 0
        br_Delete = 1
        br_DeleteAll = 2
        br_Ignore = 3
        br_IgnoreAll = 4
    End Enum

    Public Function IsNotBroken(ByRef tPath As String) As String
        On Error GoTo PROC_ERR

        ' This must be set before ShowDialog because Load splits txtPath to fill the labels.
        txtPath = tPath
        Me.ShowDialog()
        If Fixed = True Then
            ' txtNewPath equals the original path, because Browse copies the chosen file onto that
            ' path rather than pointing elsewhere.
            IsNotBroken = txtNewPath
        Else
            IsNotBroken = ""
        End If
        Exit Function
PROC_ERR:
        FTErrorLogger.Log(Err, Err.Description, "frmBrokenLink_IsNotBroken()", " Line = " & Erl)
        Exit Function
    End Function

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Try
            Dim fiOldFile As FileInfo
            Dim fiNewFile As FileInfo
            Dim ofd As OpenFileDialog

            fiOldFile = New FileInfo(txtPath)

            ofd = New OpenFileDialog
            With ofd
                .FileName = ""
                ' Browsing starts in the missing file's own folder.
                .InitialDirectory = fiOldFile.DirectoryName
                .ShowDialog()
            End With
            fiNewFile = New FileInfo(ofd.FileName)

            If Not fiNewFile.Exists Then Exit Sub
            ' A pick whose full path matches the broken link's own path shows a message and
            ' changes nothing. Any other file is copied to the original path.
            If fiNewFile.FullName.CompareTo(fiOldFile.FullName) = 0 Then
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox1"))
                Exit Sub
            End If
            If Not fiOldFile.Directory.Exists Then
                'If the user erased the folder, create it again
                fiOldFile.Directory.Create()
            End If
            ' CopyTo is called without overwrite, so it throws if a file already exists at the old
            ' path. The Catch logs that error, and Fixed is not set by this click.
            fiNewFile.CopyTo(fiOldFile.FullName)
            txtNewPath = txtPath
            Fixed = True
            BrokeAction = BrokenLinkAction.br_NotBroken
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        Finally
            ' Every outcome of Browse closes the dialog, including a pick that does not exist and
            ' the same-path message.
            Me.Close()
        End Try
    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error Resume Next
        ' CheckState converts to Boolean: Unchecked is False, and Checked or Indeterminate is
        ' True.
        If optForAll.CheckState Then
            BrokeAction = BrokenLinkAction.br_DeleteAll
        Else
            BrokeAction = BrokenLinkAction.br_Delete
        End If
        Fixed = False
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error Resume Next
        FTApplication.Activation.LorlaRel.ShowContextHelp("Sharing_Windows_Folder_Files.htm#Broken_Link")
    End Sub

    Private Sub cmdIgnore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIgnore.Click
        On Error Resume Next
        If optForAll.CheckState Then
            BrokeAction = BrokenLinkAction.br_IgnoreAll
        Else
            BrokeAction = BrokenLinkAction.br_Ignore
        End If
        Me.Close()
    End Sub

    Private Sub frmBrokenLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR
        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1.Caption")
        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Caption")
        Label4.Text = FTApplication.GetLocalizedText(Me.Name, "Label4.Caption")
        Label5.Text = FTApplication.GetLocalizedText(Me.Name, "Label5.Caption")
        Label6.Text = FTApplication.GetLocalizedText(Me.Name, "Label6.Caption")
        cmdBrowse.Text = FTApplication.GetLocalizedText(Me.Name, "cmdBrowse.Caption")
        cmdDelete.Text = FTApplication.GetLocalizedText(Me.Name, "cmdDelete.Caption")
        cmdIgnore.Text = FTApplication.GetLocalizedText(Me.Name, "cmdIgnore.Caption")
        Label7.Text = FTApplication.GetLocalizedText(Me.Name, "Label7.Caption")
        optForAll.Text = FTApplication.GetLocalizedText(Me.Name, "optForAll.Caption")
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp.Caption")
        On Error GoTo PROC_ERR2
        Dim sFile() As String
        ' For C:\Docs\a.txt, sFile is C:, Docs, a.txt, so lblFileName shows a.txt and lblPath
        ' shows only Docs. A path with no backslash makes UBound minus 1 equal -1, which raises an
        ' error that PROC_ERR2 logs before BrokeAction is reset.
        sFile = Split(txtPath, "\")
        lblFileName.Text = sFile(UBound(sFile))
        lblPath.Text = sFile(UBound(sFile) - 1)
        BrokeAction = BrokenLinkAction.br_NoActionTaken
        FTHelper.ShowForm(Me)
        Exit Sub
PROC_ERR:
        FTErrorLogger.Log(Err, Err.Description, "frmBrokenLink_Form_Load()", " Line = " & Erl)
        Exit Sub
PROC_ERR2:
        FTErrorLogger.Log(Err, Err.Description, "frmBrokenLink_Form_Load()", " Line = " & Erl)
    End Sub

    Private Sub frmBrokenLink_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next
        ' Only br_NoActionTaken, or a value outside the enum, passes this test. That happens when
        ' the form closes without Browse, Delete or Ignore recording a choice.
        If BrokeAction <> BrokenLinkAction.br_Delete And
            BrokeAction <> BrokenLinkAction.br_DeleteAll And
            BrokeAction <> BrokenLinkAction.br_Ignore And
            BrokeAction <> BrokenLinkAction.br_IgnoreAll And
            BrokeAction <> BrokenLinkAction.br_NotBroken Then
            If optForAll.CheckState Then
                BrokeAction = BrokenLinkAction.br_IgnoreAll
            Else
                BrokeAction = BrokenLinkAction.br_Ignore
            End If
        End If
    End Sub
End Class
