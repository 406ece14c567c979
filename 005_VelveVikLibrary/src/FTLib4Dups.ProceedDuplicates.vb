' Resolves a received mail item against duplicates already found for it. ProceedDuplicates first
' checks whether the items are identical and, if so, keeps the existing item. Otherwise it
' dispatches on the user's selection to merging, keeping one side, or keeping the older or newer
' item. MergeCategories adds category names missing from a base item and logs the merge. Both
' methods log exceptions through FTErrorLogger instead of rethrowing.
Imports Redemption
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Partial Public Class FTLib4Dups


    Private Function MergeCategories(ByVal oOldItem As Redemption.RDOMail,
                              ByVal oBaseItem As Redemption.RDOMail) As Boolean
        Try

            Dim sOldCategories() As String
            Dim sListSep As String
            Dim lCount As Short
            Dim bMerged As Boolean

            ' The same separator is used to split the old categories and to append to the base, so
            ' the base string keeps one delimited format.
            sListSep = FTHelper.GetListSep()

            bMerged = False

            'Merge Categories
            If Len(oOldItem.Categories) Then

                sOldCategories = Split(oOldItem.Categories, sListSep)
                If UBound(sOldCategories) > 0 Then
                    For lCount = 0 To UBound(sOldCategories)
                        ' InStr returns 0 only when the name is absent from the base's category
                        ' string; for example, old "A;B" and base "A" leaves base as "A;B".
                        If InStr(oBaseItem.Categories, sOldCategories(lCount)) = 0 Then
                            oBaseItem.Categories = oBaseItem.Categories & sListSep & sOldCategories(lCount)
                            bMerged = True
                        End If
                    Next lCount
                Else
                    ' Single-category case: lCount is still 0 here, so this checks
                    ' sOldCategories(0).
                    If InStr(oBaseItem.Categories, sOldCategories(lCount)) = 0 Then
                        oBaseItem.Categories = oBaseItem.Categories & sListSep & sOldCategories(lCount)
                        bMerged = True
                    End If
                End If

            End If

            If bMerged Then
                LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Categories")
            End If

            ' Returns True even when nothing was added; bMerged only decides whether a merge is
            ' logged.
            Return True


        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function


    'MAIN BODY OF PROCESS
    Public Function ProceedDuplicates(ByVal ReceivedItem As Redemption.RDOMail,
                               ByVal foundItemsList As List(Of Redemption.RDOMail),
            Optional ByVal UserSelection As eUsrSelection = eUsrSelection.usrMergeItems,
                               Optional ByVal sIdentificator As String = "") As Short

        Try

            ' Identical items skip the user's selection: the existing item is kept and
            ' INF_IDENTICAL is returned instead of LeaveItem's result.
            If IsIdenticalItems(ReceivedItem, foundItemsList) Then

                Call LeaveItem(ReceivedItem, foundItemsList, True, sIdentificator)
                Return INF_IDENTICAL
            End If

            Select Case UserSelection
                Case eUsrSelection.usrMergeItems
                    Return Merge(ReceivedItem, foundItemsList, sIdentificator)

                Case eUsrSelection.usrLeaveExistingItem
                    Return LeaveItem(ReceivedItem, foundItemsList, True, sIdentificator)

                Case eUsrSelection.usrLeaveReceivedItem
                    Return LeaveItem(ReceivedItem, foundItemsList, False, sIdentificator)

                Case eUsrSelection.usrKeepBothItems
                    ' The enum value itself becomes the Short result, and neither item is touched.
                    Return UserSelection

                'CUSTOM RULE
                Case eUsrSelection.usrCustomRule

                Case eUsrSelection.usrLeaveOlderItem
                    Return LeaveItemByDate(ReceivedItem, foundItemsList, True, sIdentificator)

                Case eUsrSelection.usrLeaveNewerItem
                    Return LeaveItemByDate(ReceivedItem, foundItemsList, False, sIdentificator)

            End Select

        Catch ex As Exception

            ' After logging, the function ends without a Return and so yields Short's default, 0.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")

        End Try

    End Function

End Class
