' Shows a notice about conflicts and lets the user either dismiss it or jump to the conflicts
' folder. Callers use Init, which reads the DoNotInformConflicts setting for the current user and
' opens the form modally only when that setting reads as False. Load sets the localized captions,
' then calls FTHelper.ShowForm and sets bShowed; Closing clears bShowed. Both buttons save the
' checkbox before closing. The go-to button also reads the folder ID stored under ConflictsFolder
' and opens that folder through the RDO session.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Public Class frmConflictDialog
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' True from the end of Load until the form starts closing, so outside code can tell whether
	''' the dialog is on screen.
	''' </summary>
	Public bShowed As Boolean

    Private Sub cmdGotoConflicts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGotoConflicts.Click
        On Error GoTo lErrHandler
        ' The checkbox is saved before the folder is opened, so the choice persists whatever
        ' GoToConflictFolder does; that routine logs its own errors and returns here.
        SaveCheckBox()

        ' Open Conflict Folder
        GoToConflictFolder()

        Me.Close()
        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_cmdGotoConflicts_Click()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error GoTo lErrHandler

        FTApplication.Activation.LorlaRel.ShowContextHelp("Checking_for_duplicate.htm")

        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_cmdHelp_Click()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo lErrHandler

        SaveCheckBox()

        Me.Close()
        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_cmdOK_Click()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Private Sub frmManageDuplicates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo lErrHandler

        Me.Text = FTApplication.Title & FTApplication.GetLocalizedText("frmManageDuplicates", "Me.Caption")

        Label1.Text = FTApplication.GetLocalizedText("frmManageDuplicates", "Label1")
        chkInform.Text = FTApplication.GetLocalizedText("frmManageDuplicates", "chkInform")
        cmdHelp.Text = FTApplication.GetLocalizedText("frmManageDuplicates", "cmdHelp")
        cmdGotoConflicts.Text = FTApplication.GetLocalizedText("frmManageDuplicates", "cmdGotoConflicts")
        cmdOK.Text = FTApplication.GetLocalizedText("frmManageDuplicates", "cmdOK")

        FTHelper.ShowForm(Me)
        bShowed = True

        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_Form_Load()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Private Sub SaveCheckBox()
        On Error GoTo lErrHandler
        Dim obj As FTRegistry
        ' Only a non-zero CheckState writes the value. Unchecking the box never clears a value
        ' saved earlier.
        If chkInform.CheckState Then
            obj = New FTRegistry
            obj.Init(FTRegistry.RegistryLocation.CurrentUser)
            obj.SetValue(FTApplication.RegistryPathDefault, "DoNotInformConflicts", 1, Microsoft.Win32.RegistryValueKind.String)
            obj = Nothing
        End If
        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_SaveCheckBox()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Private Sub GoToConflictFolder()
        On Error GoTo lErrHandler
        Dim flw As Redemption.RDOFolder, RegObj As FTRegistry
        Dim sFolderID As String

        ' Get Conflict Folder ID
        RegObj = New FTRegistry
        RegObj.Init(FTRegistry.RegistryLocation.CurrentUser)
        sFolderID = RegObj.GetValue(FTApplication.RegistryPathDefault, "ConflictsFolder", "")

        'Open folder in Redemption
        On Error Resume Next
        ' Len is non-zero only for a non-empty ID, so the missing-value default "" skips the
        ' lookup. Resume Next lets an ID that no longer resolves leave flw as Nothing instead of
        ' raising.
        If Len(sFolderID) Then
            flw = FTApplication.RDOSession.GetFolderFromID(sFolderID)
        End If

        On Error GoTo lErrHandler
        ' With no folder resolved, the method returns quietly and the caller still closes the
        ' form.
        If flw Is Nothing Then Exit Sub

        FTApplication.CurrentApplication.ShowFolderInOL(flw.EntryID, flw.StoreID)


        flw = Nothing

        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_GoToConflictFolder()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Public Sub Init()
        On Error GoTo lErrHandler
        Dim bDoNotInform As Boolean
        Dim RegObj As FTRegistry
        RegObj = New FTRegistry
        RegObj.Init(FTRegistry.RegistryLocation.CurrentUser)
        ' With Option Strict Off, the returned text is converted to Boolean: "1" saved by
        ' SaveCheckBox gives True and suppresses the dialog, while the default "0" gives False and
        ' the dialog is shown.
        bDoNotInform = RegObj.GetValue(FTApplication.RegistryPathDefault, "DoNotInformConflicts", "0")
        RegObj = Nothing

        If bDoNotInform = False Then
            ' Blocks until the user closes the form, so Init returns only after OK, Go to
            ' Conflicts, or the window close.
            Me.ShowDialog()
        End If
        Exit Sub
        '<EhFooter>
lErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmManageDuplicates_Init()", "Line = " & CStr(Erl))
        '</EhFooter>
    End Sub

    Private Sub frmManageDuplicates_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancel is left unchanged, so this handler never stops the close.
        On Error Resume Next
        ' Resume Next ensures that nothing in this handler can interrupt the close.
        bShowed = False
    End Sub
End Class
