' Finds another attachment-bearing item in the same folder whose subject matches a newly added
' document item, and asks the user how to resolve the clash. LookForDuplicates scans the folder
' and passes a match to FoundDuplicate, which fills the labels and shows the form modally. Loading
' the form reads the folder and file name that LookForDuplicates stored, so those must be set
' before the dialog opens. cmdOK_Click records the chosen option in nUserChoice, which
' FoundDuplicate returns as 1, 2 or 3.
Option Strict Off
Option Explicit On

Imports System.IO
Public Class frmDuplicates

    Dim oFolder As Redemption.RDOFolder = Nothing
    Dim txtFileName As String
    ''' <summary>
    ''' Set to -1 before the scan and stays -1 unless cmdOK_Click succeeds, in which case
    ''' FoundDuplicate returns 0.
    ''' </summary>
    Dim nUserChoice As Short
    Dim OldItem As Object
    Dim NewItem As Object

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error Resume Next
        FTApplication.Activation.LorlaRel.ShowContextHelp("Adding_Documents_and_Files.htm")
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo L0
        If optOver.Checked Then
            ' A False result leaves DialogResult unset, so the dialog stays open; the new item is
            ' deleted only after its attachment has reached the old item.
            If Not Overwrite() Then
                Exit Sub
            End If
            Delete_Item(NewItem)
            nUserChoice = 1
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ElseIf optDuplicate.Checked Then
            ' Keeps both items by prefixing localized text to the new subject, so it no longer
            ' matches the old one.
            NewItem.Subject = FTApplication.GetLocalizedText(Me.Name, "NewItem.Subject") & " " & NewItem.Subject
            NewItem.Save()
            NewItem.UnRead = True
            nUserChoice = 2
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ElseIf optCancel.Checked Then
            Delete_Item(NewItem)
            nUserChoice = 3
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Exit Sub
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmDuplicates_cmdOK_Click()", " Line = " & Erl())
    End Sub

    Private Sub frmDuplicates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L0

        Me.Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        ' If the form loads before LookForDuplicates runs, oFolder is Nothing and the resulting
        ' error is logged.
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1a.Caption") & " " & oFolder.Name & " " & FTApplication.GetLocalizedText(Me.Name, "Label1b.Caption") & " " & txtFileName

        Label2.Text = FTApplication.GetLocalizedText(Me.Name, "Label2.Caption")
        Label3.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Caption")
        Frame1.Text = FTApplication.GetLocalizedText(Me.Name, "Frame1.Caption")
        optOver.Text = FTApplication.GetLocalizedText(Me.Name, "optOver.Caption")
        optDuplicate.Text = FTApplication.GetLocalizedText(Me.Name, "optDuplicate.Caption")
        optCancel.Text = FTApplication.GetLocalizedText(Me.Name, "optCancel.Caption")
        cmdHelp.Text = FTApplication.GetLocalizedText(Me.Name, "cmdHelp.Caption")
        cmdOK.Text = FTApplication.GetLocalizedText(Me.Name, "cmdOK.Caption")

        ShowForm(Me)


        Exit Sub
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmDuplicates_Form_Load()", " No string file Line = " & Erl())
    End Sub

    Public Function LookForDuplicates(ByRef tf As Object, ByRef oNewItem As Object) As Short
        On Error GoTo L0

        oFolder = tf
        txtFileName = oNewItem.Subject
        ' StrComp is nonzero when the first 12 characters differ, so non-document items exit with
        ' result 0; a message class shorter than 12 characters throws and is logged.
        If StrComp(oNewItem.MessageClass.ToString.Substring(0, 12), "IPM.Document", CompareMethod.Text) Then Exit Function

        If oFolder Is Nothing Then Exit Function
        Dim nCount As Short = oFolder.Items.Count

        ' A folder with one item or none cannot hold a second copy.
        If nCount <= 1 Then Exit Function

        oFolder.Items.Sort("[Subject]")
        Dim oFldItem As Object
        Dim i As Short
        nUserChoice = -1
        For i = 1 To nCount
            oFldItem = oFolder.Items.Item(i)
            ' The subject match ignores case, skips the new item itself by EntryID and needs
            ' attachments on both items; only the first match is handled.
            If StrComp(oFldItem.Subject, txtFileName, CompareMethod.Text) = 0 And oFldItem.EntryID <> oNewItem.EntryID And oNewItem.Attachments.Count <> 0 And oFldItem.Attachments.Count <> 0 Then
                Return FoundDuplicate(oFldItem, oNewItem)
            End If
        Next i
        ' Reached only when nothing matched, so the function returns 0.
        OldItem = Nothing
        oFolder = Nothing

        Exit Function
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmDuplicates_LookForDuplicates()", " Line = " & Erl())
    End Function

    Private Function FoundDuplicate(ByRef oOldItem As Object, ByRef oNewItem As Object) As Short
        On Error GoTo L0

        OldItem = oOldItem
        NewItem = oNewItem
        ' Size is in bytes, so 1572864 bytes shows as "1.5 MB".
        Label4.Text = (oOldItem.Size / 1048576).ToString("0.##") & " MB" & FTApplication.GetLocalizedText(Me.Name, "Label45.Caption") & " " & oOldItem.LastModificationTime
        ' The icon appears only when the subject is a path to an existing file.
        If File.Exists(oOldItem.Subject) Then imgoldExtention.Image = System.Drawing.Icon.ExtractAssociatedIcon(oOldItem.Subject).ToBitmap()

        Label5.Text = (oNewItem.Size / 1048576).ToString("0.##") & " MB" & FTApplication.GetLocalizedText(Me.Name, "Label45.Caption") & " " & oNewItem.LastModificationTime
        If File.Exists(oNewItem.Subject) Then imgNewExtention.Image = System.Drawing.Icon.ExtractAssociatedIcon(oNewItem.Subject).ToBitmap()
        ' displaying Dialog Box 
        Me.ShowDialog()

        ' Any other value, such as -1, leaves the result at 0.
        If nUserChoice = 1 Then
            FoundDuplicate = 1
        End If
        If nUserChoice = 2 Then
            FoundDuplicate = 2
        End If
        If nUserChoice = 3 Then
            FoundDuplicate = 3
        End If
        Me.Close()
        Exit Function
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmDuplicates_FoundDuplicate()", " Line = " & Erl())
    End Function

    Private Function Overwrite() As Boolean
        On Error GoTo L0
        Dim oReg As New FTRegistry
        oReg.Init(FTRegistry.RegistryLocation.CurrentUser)
        ' Every early exit returns False, which keeps the dialog open.
        Dim sMyDir As String = oReg.GetValue(FTApplication.RegistryPath, "MyDir", "")
        If sMyDir = "" Then Exit Function
        sMyDir = sMyDir & "Temp\"
        If Not IO.Directory.Exists(sMyDir) Then Exit Function
        If NewItem.Attachments.Count = 0 Then Exit Function
        ' A by-reference attachment stores only a path and is re-pointed below; embedded content
        ' is copied through a temporary file named after the subject.
        If NewItem.Attachments.Item(1).Type = Redemption.rdoAttachmentType.olByReference Then
        Else
            ' save the new file temporarily
            NewItem.Attachments.Item(1).SaveAsFile(sMyDir & NewItem.Subject)
            If OldItem.Attachments.Count = 0 Then Exit Function
            ' The old attachment is removed and saved before the temporary file is attached and
            ' then deleted.
            OldItem.Attachments.Item(1).Delete()
            OldItem.Save()
            OldItem.Attachments.Add(sMyDir & NewItem.Subject, NewItem.Attachments.Item(1).Type)
            OldItem.Save()
            OldItem.UnRead = True
            Kill(sMyDir & NewItem.Subject)
            Overwrite = True
            Exit Function
        End If
        ' The path swap needs both attachments to be by reference; otherwise False is returned.
        If OldItem.Attachments.Item(1).Type <> Redemption.rdoAttachmentType.olByReference Then
            Exit Function
        End If
        OldItem.Attachments.Item(1).Delete()
        OldItem.Save()
        OldItem.Attachments.Add(NewItem.Attachments.Item(1).PathName, NewItem.Attachments.Item(1).Type)
        OldItem.Save()
        Overwrite = True
        Exit Function
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmDuplicates_Overwrite()", " Line = " & Erl())
    End Function
End Class
