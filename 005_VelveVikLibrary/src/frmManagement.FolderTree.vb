' Builds a TreeView of one mail store's folders through the Redemption RDO session and moves
' per-folder option flags between the selected node and the form's check boxes. FillTree adds the
' store's IPM root and its top-level folders. GetSharedFolders then bolds and expands each folder
' that the local SQLite table marks as updateable, and CreateNode adds any missing ancestors by
' walking a folder's path down from the root. Every node keeps the folder EntryID in Name and the
' StoreID in Tag, and all lookups here depend on that pairing. SaveCheckBoxes writes the flags
' and, when subfolders are chosen, ActualCopying and CopySettingsToSubFolders recurse through the
' loaded child nodes; errors are logged through FTErrorLogger rather than raised.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports System.Collections.Generic
Imports JaldaRel.Licensing.Wrapper
Imports JaldaRel.Utils.Localization
Imports VelveVik.Controls
Imports shareLite3
Imports Redemption

Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the IDs of folders flagged updateable in GeneralINFO and shows each one bold in
    ''' FolderTree, with its ancestors expanded. A folder already in the tree is used as it is;
    ''' otherwise it is fetched from the RDO session and its node path is built by CreateNode, but
    ''' only when it belongs to the store of the tree's first root node.
    ''' </summary>
    Private Sub GetSharedFolders()

        Dim tNode As TreeNode = Nothing
        Dim tFolder As RDOFolder = Nothing
        Try
            Using iCmd As New SQLiteCommand("SELECT folderID FROM GeneralINFO WHERE updateable = 1", FTApplication.Database.Connection)
                Using dataReaderLocal As SQLiteDataReader = iCmd.ExecuteReader()
                    ' With no rows there is nothing to mark, and leaving through the Using blocks
                    ' still disposes the reader and the command.
                    If Not dataReaderLocal.HasRows Then
                        Exit Sub
                    End If
                    While dataReaderLocal.Read()
                        Try
                            ' Find searches every level by node key, which is the folder EntryID.
                            ' When nothing matches, indexing the empty result throws, the
                            ' exception is swallowed and tNode stays Nothing, which sends this row
                            ' to the lookup below.
                            tNode = FolderTree.Nodes.Find(dataReaderLocal(0).ToString(), True)(0)
                        Catch
                        End Try

                        If tNode Is Nothing Then
                            Try
                                tFolder = FTApplication.RDOSession.GetFolderFromID(dataReaderLocal(0).ToString())
                            Catch ex As Exception
                            End Try
                            If Not tFolder Is Nothing Then
                                ' The root node's Tag holds the StoreID, so only folders of the
                                ' loaded store reach CreateNode, whose parent nodes can exist in
                                ' this tree.
                                If tFolder.StoreID = FolderTree.Nodes.Item(0).Tag Then
                                    tNode = CreateNode(tFolder)
                                    If Not tNode Is Nothing Then
                                        tNode.NodeFont = New Font(FolderTree.Font.FontFamily.Name, FolderTree.Font.Size, FontStyle.Bold)
                                        ExpandNodeToTop(tNode)
                                    End If
                                End If
                            End If
                        Else
                            tNode.NodeFont = New Font(FolderTree.Font.FontFamily.Name, FolderTree.Font.Size, FontStyle.Bold)
                            ExpandNodeToTop(tNode)
                        End If
                        ' The reset is required because a failed Find leaves tNode untouched;
                        ' without it the next row would bold the previous row's node again.
                        tNode = Nothing
                    End While
                End Using
            End Using

            tFolder = Nothing
            tNode = Nothing
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the node for oFolder, first adding any ancestor nodes that are not yet in
    ''' FolderTree, or returns Nothing on a null folder or any failure. %2F is turned back into a
    ''' slash before splitting on backslashes, so such a name stays one part. For
    ''' \\Mailbox\Inbox\Projects the parts are "", "", Mailbox, Inbox and Projects. Index 2 is the
    ''' store, so the loop walks Inbox and then Projects down from the IPM root.
    ''' </summary>
    Private Function CreateNode(ByVal oFolder As RDOFolder) As TreeNode
        Try
            Dim ii As Short
            Dim tNode As TreeNode = Nothing
            Dim tFolder, tSubFld, ipmRoot As RDOFolder
            tFolder = Nothing
            ipmRoot = Nothing
            tSubFld = Nothing

            If oFolder Is Nothing Then
                Return Nothing
            End If

            Dim fldParts() As String
            Dim path As String
            Dim a() As TreeNode
            Dim img As Integer
            Dim parentNode As TreeNode

            fldParts = Split(Replace(oFolder.FolderPath, "%2F", "/"), "\")
            path = "\\" & fldParts(LBound(fldParts) + 2) & "\" & fldParts(LBound(fldParts) + 3)

            ' The walk down the path starts at the store's IPM root folder.
            ipmRoot = FTApplication.RDOSession.GetFolderFromID(FTApplication.RDOSession.Stores.GetStoreFromID(oFolder.StoreID).IPMRootFolder.EntryID, oFolder.StoreID)

            tFolder = ipmRoot

            For ii = LBound(fldParts) + 3 To UBound(fldParts)
                tNode = Nothing
                tSubFld = Nothing
                Try
                    tSubFld = tFolder.Folders.Item(fldParts(ii))
                Catch
                End Try

                ' When the guarded lookup gives nothing, the same lookup is repeated outside the
                ' inner Try. A second exception then reaches the outer handler and returns
                ' Nothing, and a Nothing result is caught just below.
                If tSubFld Is Nothing Then
                    tSubFld = tFolder
                    tFolder = Nothing
                    tFolder = tSubFld.Folders.Item(fldParts(ii))
                Else
                    tFolder = tSubFld
                End If

                If tFolder Is Nothing Then
                    Return Nothing
                End If

                ' An existing node is reused and its Tag refreshed. Otherwise the new node goes
                ' under the node keyed by the parent's EntryID, and Find(...)(0) throws, ending in
                ' Nothing, if that parent node is missing.
                a = FolderTree.Nodes.Find(tFolder.EntryID, True)
                If a.Length > 0 Then
                    tNode = a(0)
                    tNode.Tag = tFolder.StoreID
                Else
                    parentNode = FolderTree.Nodes.Find(tFolder.Parent.EntryID, True)(0)
                    img = GetImageIndex(tFolder)
                    tNode = parentNode.Nodes.Add(tFolder.EntryID, tFolder.Name, img, img)
                    tNode.Tag = tFolder.StoreID
                End If
            Next

            tFolder = Nothing
            ipmRoot = Nothing

            ' After the loop, tNode is the node of the last path part, which is oFolder itself.
            Return tNode
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills Sorted with the names of tFolder's direct subfolders in case-insensitive order, by
    ''' inserting into a 1-based Collection. Sorted is replaced even when there are no subfolders,
    ''' so the caller then gets an empty collection. For beta, Alpha, Gamma: [beta]; ALPHA &lt; BETA
    ''' inserts Alpha before position 1; GAMMA is less than neither, so it is appended, giving
    ''' Alpha, beta, Gamma.
    ''' </summary>
    Private Sub SortFolders(ByRef Sorted As Collection, ByRef tFolder As RDOFolder)

        Dim ii As Short
        Dim jj As Short
        Dim bFlag As Boolean
        Try
            Sorted = New Collection

            If tFolder.Folders.Count = 0 Then
                'no subfolders, exit sub
                Exit Sub
            End If

            Sorted.Add(tFolder.Folders.Item(1).Name)

            For ii = 2 To tFolder.Folders.Count
                bFlag = False
                For jj = 1 To Sorted.Count
                    ' The comparison is a strict less-than, so a name equal to an existing one,
                    ' ignoring case, goes after it, and such names keep their original order.
                    If UCase(tFolder.Folders.Item(ii).Name) < UCase(Sorted.Item(jj)) Then
                        Sorted.Add(tFolder.Folders.Item(ii).Name, , jj)
                        bFlag = True
                        Exit For
                    End If
                Next
                If bFlag = False Then
                    Sorted.Add(tFolder.Folders.Item(ii).Name)
                End If
            Next
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies settings from source node rNode to target node tNode. The copy, the optional
    ''' removed-mail record, the optional recipient sending and the bold font happen only when
    ''' FolderShareable accepts the target. The recursion into tNode's children runs either way, so
    ''' a folder that is not shareable does not cut off its subtree.
    ''' </summary>
    Private Sub ActualCopying(ByVal rNode As TreeNode, ByVal tNode As TreeNode, ByVal isBold As Boolean, ByVal tData As STRUCT_REMOVEDMAIL, ByVal bSendRecipients As Boolean)
        Try
            If FTHelper.FolderShareable(tNode.Name, CStr(tNode.Tag)) Then
                FTHelper.MakeCopy((rNode.Name), CStr(rNode.Tag), (tNode.Name), CStr(tNode.Tag))

                If tData.WasMail Then
                    ' The removed-mail record is written against the target folder, so folderID in
                    ' tData is overwritten before CreateRemovedMail.
                    tData.folderID = tNode.Name
                    FTHelper.CreateRemovedMail(tData)
                End If

                If bSendRecipients Then
                    FTHelper.SendRecipients(tNode.Name, False)
                End If

                tNode.NodeFont = New Font(FolderTree.Font.FontFamily.Name, FolderTree.Font.Size, FontStyle.Bold)
            End If
            CopySettingsToSubFolders(tNode, isBold, tData, bSendRecipients)
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls ActualCopying from rNode to each of its child nodes, and ActualCopying calls back here
    ''' for that child. Settings therefore flow from parent to child down every loaded level,
    ''' depth-first. Only nodes already present in FolderTree are reached, and because ActualCopying
    ''' catches its own errors, a failing child does not stop its siblings.
    ''' </summary>
    Private Sub CopySettingsToSubFolders(ByRef rNode As TreeNode, ByRef isBold As Boolean, ByRef tData As STRUCT_REMOVEDMAIL, ByRef bSendRecipients As Boolean)
        Dim ii As Short
        Dim tNode As TreeNode
        Dim newNode As TreeNode

        Try
            If rNode.Nodes.Count > 0 Then
                ' The first child is handled before a loop that starts at index 1, so together
                ' they visit every index from 0 to Count - 1 once.
                newNode = rNode.Nodes.Item(0)
                ActualCopying(rNode, newNode, isBold, tData, bSendRecipients)
                For ii = 1 To rNode.Nodes.Count - 1
                    tNode = rNode.Nodes.Item(ii)
                    ActualCopying(rNode, tNode, isBold, tData, bSendRecipients)
                Next
            End If
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds to FolderTree the store that holds FolderID and selects that folder's node. The root
    ''' node is the store's IPM root, with image 8. Each top-level folder is added unless the
    ''' property read by HrGetOneProp is true. A folder with subfolders gets only its first one as a
    ''' child, which is enough for the TreeView to show an expand marker.
    ''' </summary>
    Private Sub FillTree(ByVal FolderID As String, ByVal StoreID As String)
        Dim tNode As TreeNode()
        Dim ii As Short
        Dim vFolder, tFolder, tSubFld As RDOFolder
        Dim oNode As TreeNode
        Dim cNode As TreeNode
        Dim rNode As TreeNode
        Dim oUtils As MAPIUtils = Nothing
        Dim rImg, cImg As Integer
        Dim sFolder As RDOFolder
        Try
            tFolder = Nothing
            vFolder = Nothing

            oUtils = New MAPIUtils

            tSubFld = FTApplication.RDOSession.GetFolderFromID(FolderID, StoreID)
            vFolder = tSubFld.Store.IPMRootFolder

            oNode = FolderTree.Nodes.Add(vFolder.EntryID, vFolder.Name, 8, 8)
            oNode.Tag = vFolder.StoreID

            oNode.Expand()
            cNode = oNode

            For ii = 1 To vFolder.Folders.Count
                tFolder = vFolder.Folders.Item(ii)
                If Not oUtils.HrGetOneProp(tFolder.MAPIOBJECT, &H10F4000B) Then
                    rImg = GetImageIndex(tFolder)
                    oNode = cNode.Nodes.Add(tFolder.EntryID, tFolder.Name, rImg, rImg)
                    oNode.Tag = tFolder.StoreID

                    If tFolder.Folders.Count > 0 Then
                        sFolder = tFolder.Folders.Item(1)
                        cImg = GetImageIndex(tFolder.Folders.Item(1))
                        rNode = oNode.Nodes.Add(sFolder.EntryID, sFolder.Name, cImg, cImg)
                        rNode.Tag = sFolder.StoreID
                    End If
                End If
            Next

            ' Cleanup runs here and oUtils is cleared, so the Finally block only cleans up when an
            ' exception has cut this path short.
            oUtils.Cleanup()
            oUtils = Nothing

            ' GetSharedFolders must run after the root and top-level nodes exist, because it
            ' compares against the first root's Tag and CreateNode needs parent nodes to attach
            ' to.
            GetSharedFolders()
            oNode = Nothing

            ' The requested folder may sit below the top level and not be loaded yet, in which
            ' case CreateNode builds its ancestors. Sorting happens once all nodes are added and
            ' before selection.
            tNode = FolderTree.Nodes.Find(FolderID, True)
            If tNode.Length > 0 Then
                oNode = tNode(0)
            Else
                'incase the shared folder is in a subfolder, we gotta make it work
                oNode = CreateNode(tSubFld)
            End If

            FolderTree.Sort()
            FolderTree.SelectedNode = oNode
            tFolder = Nothing
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        Finally
            If Not oUtils Is Nothing Then
                oUtils.Cleanup()
                oUtils = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Shows the stored flags of the selected node's folder, keyed by the node's Name alone, in the
    ''' option controls. tEnabled decides whether the user can change most of them, and nothing
    ''' happens when no node is selected.
    ''' </summary>
    Private Sub LoadCheckBoxes(ByRef tEnabled As Boolean)
        Try
            If FolderTree.SelectedNode Is Nothing Then
                Exit Sub
            End If
            chkSubfolders.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.SubFolders), CheckState.Checked, CheckState.Unchecked)
            chkSubfolders.Enabled = tEnabled

            chkNewMsgByDflt.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, 2), CheckState.Checked, CheckState.Unchecked)
            chkComments.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.Notes), CheckState.Checked, CheckState.Unchecked)
            chkComments.Enabled = tEnabled

            ' Private-or-personal excludes private-as-blank: when the first flag is set, the
            ' second box is shown unchecked and disabled whatever its stored value.
            If FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.PrivatePersonal) Then
                chkPrivateOrPersonal.CheckState = CheckState.Checked
                chkPrivateOrPersonal.Enabled = tEnabled

                chkPrivateAsBlank.CheckState = CheckState.Unchecked
                chkPrivateAsBlank.Enabled = False
            Else
                chkPrivateOrPersonal.CheckState = CheckState.Unchecked
                chkPrivateOrPersonal.Enabled = tEnabled

                chkPrivateAsBlank.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.EmbebedApp), CheckState.Checked, CheckState.Unchecked)
                chkPrivateAsBlank.Enabled = tEnabled
            End If

            ' A set flag 6 selects index 0 and a clear one selects index 1. SaveCheckBoxes stores
            ' Abs(index - 1), so index 0 saves 1 and index 1 saves 0, giving a matching round
            ' trip.
            cboUpdateManually.SelectedIndex = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, 6), 0, 1)
            cboUpdateManually.Enabled = tEnabled

            chkMarkItemAsPrivate.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.PrivateOnTop), CheckState.Checked, CheckState.Unchecked)
            chkMarkItemAsPrivate.Enabled = tEnabled

            chkBirthdaysAnniversaries.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.BirthdaysAndAnniversaries), CheckState.Checked, CheckState.Unchecked)
            chkBirthdaysAnniversaries.Enabled = tEnabled

            chkHolidays.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.Holidays), CheckState.Checked, CheckState.Unchecked)
            chkHolidays.Enabled = tEnabled

            chkAttachments.CheckState = IIf(FTApplication.Database.GetFlag(FolderTree.SelectedNode.Name, FTApplication.FolderFlag.Attachment), CheckState.Checked, CheckState.Unchecked)
            chkAttachments.Enabled = tEnabled
        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the state of each option control as a flag for tNode's folder and updates the
    ''' in-memory registries that mirror some of those flags. It does nothing for a null node.
    ''' </summary>
    Private Sub SaveCheckBoxes(ByRef tNode As TreeNode)
        Try
            Dim tData As STRUCT_REMOVEDMAIL = New STRUCT_REMOVEDMAIL
            Dim tFolder As shareLite3.Folder = Nothing

            If tNode Is Nothing Then
                Exit Sub
            End If
            tData.WasMail = False

            'SUBFOLDERS CHECKBOX
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.SubFolders, IIf(chkSubfolders.CheckState = CheckState.Checked, True, False))
            If chkSubfolders.CheckState = CheckState.Checked Then
                ' The dictionary is created on first use. Any earlier entry for this folder is
                ' removed first because Dictionary.Add throws on an existing key, so the folder
                ' ends up with a fresh FTSharedFolder.
                If FTApplication.SharedFolders Is Nothing Then FTApplication.SharedFolders = New Dictionary(Of String, FTSharedFolder)()
                Dim tSF As FTSharedFolder = New FTSharedFolder()
                If FTApplication.SharedFolders.ContainsKey(tNode.Name) Then FTApplication.SharedFolders.Remove(tNode.Name)
                FTApplication.SharedFolders.Add(tNode.Name, tSF.AddFolder(tNode.Name))
            End If

            'NEW MESSAGE BY DEFAULT
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, 2, IIf(chkNewMsgByDflt.CheckState = CheckState.Checked, True, False))

            'COMMENTS
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.Notes, IIf(chkComments.CheckState = CheckState.Checked, True, False))

            'PRIVATE OR PERSONAL
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.PrivatePersonal, IIf(chkPrivateOrPersonal.CheckState = CheckState.Checked, True, False))

            'UPDATE FOLDER MANUALLY
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, 6, Math.Abs(cboUpdateManually.SelectedIndex - 1))
            'disable update using ShareLite3

            Try
                ' Any exception from Find leaves tFolder Nothing, and the block below is skipped.
                tFolder = FTApplication.ShareLiteSession.Folders.Find(, tNode.Name, tNode.Tag)
            Catch
            End Try

            If Not tFolder Is Nothing Then
                ' Both branches set IgnoreEvents to True, so the chosen update mode does not
                ' change this value.
                If cboUpdateManually.SelectedIndex = 0 Then
                    tFolder.IgnoreEvents = True
                Else
                    'update now : always ignore
                    tFolder.IgnoreEvents = True
                End If
            End If
            tFolder = Nothing

            'IS A SENSITIVE FOLDER
            If chkMarkItemAsPrivate.CheckState = CheckState.Checked Then
                ' The sensitive list is changed, and RefreshSensitiveFoldersList called, only when
                ' membership actually changes, so the list holds no duplicate keys.
                FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.PrivateOnTop, True)
                If Not FTApplication.CurrentApplication.SensitiveFoldersList.ContainsKey(tNode.Name) Then

                    FTApplication.CurrentApplication.SensitiveFoldersList.Add(tNode.Name, tNode.Tag)
                    FTApplication.CurrentApplication.RefreshSensitiveFoldersList()
                End If
            Else
                FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.PrivateOnTop, False)
                If FTApplication.CurrentApplication.SensitiveFoldersList.ContainsKey(tNode.Name) Then
                    FTApplication.CurrentApplication.SensitiveFoldersList.Remove(tNode.Name)
                    FTApplication.CurrentApplication.RefreshSensitiveFoldersList()

                End If
            End If


            'IS BIRTHDAYS/ANNIVERSARIES FOLDER
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.BirthdaysAndAnniversaries, IIf(chkBirthdaysAnniversaries.CheckState = CheckState.Checked, True, False))
            'IS HOLIDAYS FOLDER
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.Holidays, IIf(chkHolidays.CheckState = CheckState.Checked, True, False))
            'IS ATTACHMENTS FOLDER
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.Attachment, IIf(chkAttachments.CheckState = CheckState.Checked, True, False))
            'PRIVATE AS BLANK
            FTApplication.Database.SetFlag(tNode.Name, tNode.Tag, FTApplication.FolderFlag.EmbebedApp, IIf(chkPrivateAsBlank.CheckState = CheckState.Checked, True, False))

            ' Runs after every flag of tNode is written. tData.WasMail and bSendRecipients are
            ' both False, so copying to the loaded subfolders creates no removed-mail record and
            ' sends no recipients.
            If chkSubfolders.CheckState = CheckState.Checked Then
                CopySettingsToSubFolders(tNode, Not tNode.NodeFont Is Nothing AndAlso tNode.NodeFont.Bold, tData, False)
            End If

        Catch exc As Exception
            FTErrorLogger.Log(Nothing, exc.Message, exc.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the box from the lowest bit of flags: 5 Mod 2 = 1 gives Checked and 4 Mod 2 = 0 gives
    ''' Unchecked. Any exception is swallowed, leaving the box as far as it got.
    ''' </summary>
    Private Sub InitCheckBox(ByRef cb As CheckBox, ByVal flags As Integer, ByVal tEnabled As Boolean)
        Try
            cb.CheckState = flags Mod 2
            cb.Visible = True
            flags = flags \ 2
            cb.Enabled = tEnabled
        Catch
        End Try
    End Sub

End Class
