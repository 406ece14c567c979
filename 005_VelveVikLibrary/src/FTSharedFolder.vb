' Watches the subfolder collections of shared folders so that new subfolders can be shared too.
' AddFolder builds a wrapper whose iFolder is the Folders collection of the folder with the given
' entry ID, which makes FolderAdd fire for that folder's children. When a child appears and the
' user agrees, MakeCopy gets the parent and child IDs. The child is then wrapped and registered in
' FTApplication.SharedFolders by entry ID, so its own subfolders are watched in turn.
Imports Redemption
Public Class FTSharedFolder
    Public Sub New()

    End Sub
    Public WithEvents iFolder As RDOFolders

    ''' <summary>
    ''' An empty ID returns Nothing, and so does any error, which is logged with its line.
    ''' </summary>
    Public Function AddFolder(ByRef folderID As String) As FTSharedFolder
        Dim mFolder As FTSharedFolder
        On Error GoTo sFolder_AddFolder_Error
        If folderID = "" Then Exit Function
        mFolder = New FTSharedFolder
        mFolder.iFolder = FTApplication.RDOSession.GetFolderFromID(folderID).Folders
        AddFolder = mFolder
        Exit Function

sFolder_AddFolder_Error:
        FTErrorLogger.Log(Err, Err.Description, "CSharedFolders_AddFolder()", " Line = " & Erl)
    End Function

    Private Sub Class_Terminate_Renamed()
        On Error Resume Next
        iFolder = Nothing
    End Sub

    Private Sub iFolder_FolderAdd(ByVal Folder As Redemption.RDOFolder) Handles iFolder.FolderAdd
        On Error GoTo mFolder_iFolder_FolderAdd_Error
        Dim Answ As Short
        Dim mRDOFolder As Redemption.RDOFolder = Nothing
        Dim EntryID, StoreID As String
        Dim FolderID, FolderstoreID As String
        ' iFolder.Parent is the watched folder whose collection gained the child, and its name
        ' goes into the prompt.
        Answ = MsgBox(FTApplication.GetLocalizedText("CSharedFolder", "msgboxa") & iFolder.Parent.Name & FTApplication.GetLocalizedText("CSharedFolder", "msgboxb"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, FTApplication.Title & " share sub-folder")
        If Answ = vbNo Then Exit Sub
        mRDOFolder = iFolder.Parent
        EntryID = mRDOFolder.EntryID
        StoreID = mRDOFolder.StoreID
        FolderID = Folder.EntryID
        FolderstoreID = Folder.StoreID
        FTHelper.MakeCopy(EntryID, StoreID, FolderID, FolderstoreID)
        If FTApplication.SharedFolders Is Nothing Then FTApplication.SharedFolders = New Generic.Dictionary(Of String, FTSharedFolder)
        ' Dictionary.Add raises on a duplicate entry ID; the error handler logs it and ends the
        ' handler.
        FTApplication.SharedFolders.Add(Folder.EntryID, Me.AddFolder(Folder.EntryID))
        mRDOFolder = Nothing
        Exit Sub

mFolder_iFolder_FolderAdd_Error:
        FTErrorLogger.Log(Err, Err.Description, "CSharedFolder_iFolder_FolderAdd()", " Line = " & Erl)
    End Sub
End Class
