' Finds other items that look like duplicates of a received Redemption mail item and hands any it
' finds on for processing. ManageDuplicates calls FindDuplicates to fill a list of candidates,
' then passes a non-empty list to ProceedDuplicates; otherwise it returns FindDuplicates' status
' code. FindDuplicates keeps the EntryID of each received item in shared instance state so those
' items are left out of later matches. It searches a folder given by ID or the item's own parent
' folder, restricting that folder's MAPI table with a filter set up through GetFilter.
Imports Redemption
Imports JaldaRel.Utils.Localization
Imports JaldaRel.Library.ActivityLog
Partial Public Class FTLib4Dups

#Region "Constants"
    Private Const INF_NODUPLICATES As Short = 0
    Private Const INF_IDENTICAL As Short = 1
    Private Const INF_CONFLICT As Short = 9

    Private Const ERR_NOFOLDER As Short = -1
    Private Const ERR_UNKNOWN As Short = -100

#End Region

#Region "Dim"
    ''' <summary>
    ''' EntryIDs of items already passed to FindDuplicates, created on first use; any item listed
    ''' here is never collected as a duplicate.
    ''' </summary>
    Private _receivedItemsList As List(Of String)
    Private _mergedItems As Dictionary(Of String, FTFolder)
    Private _firstText As String
    Private _secondText As String
#End Region

#Region "Public methods invoked by the COM object"

    ''' <summary>
    ''' On an exception this logs and falls through, so it returns the Integer default 0, the same
    ''' value as INF_NODUPLICATES.
    ''' </summary>
    Public Function ManageDuplicates(ByVal ReceivedItem As Redemption.RDOMail, Optional ByVal folderID As String = "", Optional ByVal StoreID As String = "", Optional ByVal UserSelection As eUsrSelection = eUsrSelection.usrMergeItems, Optional ByVal sID As String = "") As Integer
        Try
            Dim tmpFoundItemsList As New List(Of Redemption.RDOMail)
            ' The status in iFound is returned only when no candidates were collected.
            Dim iFound As Integer = FindDuplicates(ReceivedItem, tmpFoundItemsList, folderID, StoreID, UserSelection, sID)
            If tmpFoundItemsList.Count > 0 Then
                Return ProceedDuplicates(ReceivedItem, tmpFoundItemsList, UserSelection, sID)
            Else
                Return iFound
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

#End Region

#Region "Duplicates handling methods"

    Public Function FindDuplicates(ByVal ReceivedItem As Redemption.RDOMail, ByRef foundItemsList As List(Of Redemption.RDOMail), Optional ByVal folderID As String = "", Optional ByVal StoreID As String = "", Optional ByVal UserSelection As eUsrSelection = eUsrSelection.usrMergeItems, Optional ByVal sID As String = "") As Short
        Try
            Dim tblFilter As Redemption.TableFilter = Nothing
            Dim Folder As Redemption.RDOFolder = Nothing
            Dim colFItems As Redemption.RDOItems = Nothing
            Folder = Nothing
            Dim tblMAPI As Redemption.MAPITable = Nothing

            ''Populates the global list "_receivedItemsList" of procedded item IDs. That list is used as a control to avoid the procedding of the same items twice.
            If ReceivedItem Is Nothing Then
                ' Leaving here returns the Short default 0, which reads as INF_NODUPLICATES.
                Exit Function
            End If
            If _receivedItemsList Is Nothing Then
                _receivedItemsList = New System.Collections.Generic.List(Of String)()
            End If
            ' Recording the item now means later calls for other items will not report this one as
            ' their duplicate.
            If Not _receivedItemsList.Contains(ReceivedItem.EntryID) Then
                _receivedItemsList.Add(ReceivedItem.EntryID)
            End If

            ' Any non-empty folderID selects an explicit folder; a missing StoreID falls back to
            ' the default store.
            If Len(folderID) Then
                If Len(StoreID) = 0 Then
                    StoreID = FTApplication.RDOSession.Stores.DefaultStore.EntryID
                End If
                Folder = FTApplication.RDOSession.GetFolderFromID(folderID, StoreID)
            Else
                Folder = ReceivedItem.Parent
            End If

            colFItems = Folder.Items
            tblMAPI = colFItems.MAPITable
            tblFilter = tblMAPI.Filter
            GetFilter(ReceivedItem, tblFilter)
            If tblFilter Is Nothing Then
                Return INF_NODUPLICATES
            End If


            ' After Restrict, the count and loop below work on the filtered items only.
            tblFilter.Restrict()

            Dim colItemsCount As Integer = colFItems.Count

            If colItemsCount = 0 Then
                Return INF_NODUPLICATES
            End If


            For Each objRDOMail As Redemption.RDOMail In colFItems
                ' Skips the received item itself and anything already received; if copies A and B
                ' arrive, handling A collects B only if B has not been handled yet.
                If objRDOMail.EntryID <> ReceivedItem.EntryID Then
                    If Not _receivedItemsList.Contains(objRDOMail.EntryID) Then
                        foundItemsList.Add(objRDOMail)

                    End If
                End If
            Next objRDOMail

            Dim i As Integer = INF_NODUPLICATES
            If foundItemsList.Count > 0 Then
                i = INF_IDENTICAL
            End If

            Return i
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            ' Candidates added before the failure remain in foundItemsList, so ManageDuplicates
            ' still passes them to ProceedDuplicates.
            Return INF_NODUPLICATES
        End Try
    End Function


#End Region

End Class
