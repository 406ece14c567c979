' Helpers for the duplicate-handling class. Two string routines pull the last digits out of a
' phone number and insert a separator character into one. Two routines settle a received RDOMail
' item against a list of matching items. LeaveItemByDate deletes one of a pair by last
' modification time. LeaveItem deletes either the received or the existing item and moves the
' ShareLiteSession record so that the surviving mail keeps an ID. Both return an eUsrSelection
' value as Short, or 0 when the input is missing or an error has been logged.
Imports VelveVik.SecurityEdition
Imports Redemption
Imports JaldaRel.Localization
Imports System.Net.Mail


Partial Public Class FTLib4Dups

#Region "===========Private============"

    ''' <summary>
    ''' Collects the digit characters of sNumber and keeps at most the last seven; for example,
    ''' "0123456789" yields "3456789".
    ''' </summary>
    Private Function GetNumber(ByVal sNumber As String, Optional ByVal iCount As Short = 0) As String
        On Error GoTo ErrHandler

        Dim i As Short, l As Short = -1, sTmp As String = ""

        ' The caller's iCount is ignored and replaced by the input length, so the seven-digit cut
        ' below is decided by the input length, not by the number of digits kept.
        iCount = Len(sNumber)

        For i = 1 To iCount
            On Error Resume Next
            If (Convert.ToInt32(Mid(sNumber, i, 1)) < 0 And Convert.ToInt32(Mid(sNumber, i, 1)) > 10) Then
                l = -1
            Else
                l = Convert.ToInt32(Mid(sNumber, i, 1))
                sTmp = sTmp & l
            End If
        Next i

        On Error GoTo ErrHandler
        If (iCount > 7) Then
            sTmp = Right(sTmp, 7)
            iCount = 7
        End If

        GetNumber = sTmp

        Exit Function
ErrHandler:
        FTErrorLogger.Log(Err, Err.Description, "CLib4Dups_GetNumber()", "Line = " & Erl())
    End Function

    ''' <summary>
    ''' Inserts a separator before the character at 1-based position index: iSep 1 is a space, 2 a
    ''' hyphen, 3 a dot and 4 a closing parenthesis. For example, "5551234" with iSep 2 and index 4
    ''' gives "555" &amp; "-" &amp; "1234" = "555-1234".
    ''' </summary>
    Private Function FormatPhoneNumber(ByVal sNumber As String, ByVal iSep As Short, ByVal index As Short) As String

        Try

            ' An empty number or index 0 returns the input unchanged; any other iSep does the same
            ' through Case Else.
            If Len(sNumber) = 0 Or index = 0 Then
                FormatPhoneNumber = sNumber
                Exit Function
            End If

            Select Case iSep
                Case 1
                    If (index = 1) Then
                        FormatPhoneNumber = " " & sNumber
                    Else
                        ' If index is past the end, Left returns the whole string and Mid returns
                        ' "", so the separator is appended.
                        FormatPhoneNumber = Left(sNumber, index - 1) & " " & Mid(sNumber, index)
                    End If

                Case 2
                    If (index = 1) Then
                        FormatPhoneNumber = "-" & sNumber
                    Else
                        FormatPhoneNumber = Left(sNumber, index - 1) & "-" & Mid(sNumber, index)
                    End If

                Case 3
                    If (index = 1) Then
                        FormatPhoneNumber = "." & sNumber
                    Else
                        FormatPhoneNumber = Left(sNumber, index - 1) & "." & Mid(sNumber, index)
                    End If

                Case 4
                    If (index = 1) Then
                        FormatPhoneNumber = ")" & sNumber
                    Else
                        FormatPhoneNumber = Left(sNumber, index - 1) & ")" & Mid(sNumber, index)
                    End If
                Case Else
                    FormatPhoneNumber = sNumber
            End Select

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            ' On failure the unformatted input is returned, so callers always get a usable string.
            FormatPhoneNumber = sNumber
        End Try
    End Function

    ''' <summary>
    ''' Keeps one of two duplicates by LastModificationTime, deleting the other after releasing its
    ''' ShareLite lock. Only the first list item that can be processed without an exception is
    ''' compared.
    ''' </summary>
    Private Function LeaveItemByDate(ByVal ReceivedItem As RDOMail, ByVal foundItemsList As List(Of RDOMail), Optional ByVal bLeaveOlder As Boolean = False, Optional ByVal sIdentificator As String = "") As Short
        Try
            ' A missing received item or an empty list returns the default 0.
            If ReceivedItem Is Nothing Or foundItemsList.Count = 0 Then Exit Function

            For Each Item As RDOMail In foundItemsList
                Try
                    If bLeaveOlder Then
                        ' With bLeaveOlder set, a newer received item is deleted. On equal times
                        ' the found item is deleted, in both modes.
                        If (ReceivedItem.LastModificationTime > Item.LastModificationTime) Then
                            FTApplication.ShareLiteSession.LockItem(ReceivedItem.EntryID, ReceivedItem.Parent.StoreID, False)
                            ReceivedItem.Delete()
                        Else
                            FTApplication.ShareLiteSession.LockItem(Item.EntryID, Item.Parent.StoreID, False)
                            Item.Delete()
                        End If

                        LeaveItemByDate = eUsrSelection.usrLeaveOlderItem
                    Else
                        If (ReceivedItem.LastModificationTime < Item.LastModificationTime) Then
                            FTApplication.ShareLiteSession.LockItem(ReceivedItem.EntryID, ReceivedItem.Parent.StoreID, False)
                            ReceivedItem.Delete()
                        Else
                            FTApplication.ShareLiteSession.LockItem(Item.EntryID, Item.Parent.StoreID, False)
                            Item.Delete()
                        End If

                        LeaveItemByDate = eUsrSelection.usrLeaveNewerItem
                    End If

                    Exit Function

                Catch
                End Try
            Next Item

            LeaveItemByDate = Conflict(ReceivedItem, foundItemsList, sIdentificator)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' bLeaveExisting deletes the received mail and keeps the found one; otherwise the found mail
    ''' is deleted. In either case the ShareLite records of both items are removed and one record is
    ''' re-imported for the survivor.
    ''' </summary>
    Private Function LeaveItem(ByVal ReceivedItem As RDOMail, ByVal foundItemsList As List(Of RDOMail), Optional ByVal bLeaveExisting As Boolean = False, Optional ByVal sIdentificator As String = "") As Short
        Try
            Dim sEntryID As String
            Dim sShareLiteItemID As String = ""

            If ReceivedItem Is Nothing Or foundItemsList.Count = 0 Then Exit Function

            If bLeaveExisting Then
                For Each Item As RDOMail In foundItemsList
                    Try
                        Try
                            sShareLiteItemID = FTApplication.ShareLiteSession.GetItemFromID(, Item.EntryID, Item.Parent.StoreID).ID
                        Catch
                        End Try

                        ' Removes the found item's ShareLite record first, so the import below
                        ' does not meet a stale entry.
                        If sShareLiteItemID.Length <> 0 Then FTApplication.ShareLiteSession.DeleteItem(sShareLiteItemID)

                        ' If this lookup fails, sShareLiteItemID keeps the found item's ID from above,
                        ' or "" if that lookup failed too.
                        Try
                            sShareLiteItemID = FTApplication.ShareLiteSession.GetItemFromID(, ReceivedItem.EntryID, ReceivedItem.Parent.StoreID).ID
                            FTApplication.ShareLiteSession.DeleteItem(sShareLiteItemID)
                        Catch
                        End Try

                        ReceivedItem.Delete()

                        If sShareLiteItemID.Length = 0 Then
                            ' Neither item had a ShareLite record, so the survivor gets a fresh
                            ' GUID instead of an empty ID.
                            sShareLiteItemID = FTHelper.CreateGUID()
                        End If
                        FTApplication.ShareLiteSession.ImportItem(sShareLiteItemID, Item.EntryID, Item.Parent.StoreID)

                        LeaveItem = eUsrSelection.usrLeaveExistingItem

                        Exit Function
                    Catch
                    End Try
                Next Item
            Else
                ' This branch has no per-item Try, so any lookup or delete failure goes to the
                ' outer Catch, which logs it and returns 0.
                For Each Item As RDOMail In foundItemsList
                    sShareLiteItemID = FTApplication.ShareLiteSession.GetItemFromID(, Item.EntryID, Item.Parent.StoreID).ID
                    sEntryID = Item.EntryID

                    ' The found item is locked before it is deleted, and the received item is
                    ' unlocked only after its import.
                    FTApplication.ShareLiteSession.LockItem(Item.EntryID, Item.Parent.StoreID, True)

                    Item.Delete()

                    FTApplication.ShareLiteSession.DeleteItem(sShareLiteItemID)
                    FTApplication.ShareLiteSession.DeleteItem(FTApplication.ShareLiteSession.GetItemFromID(, ReceivedItem.EntryID, ReceivedItem.Parent.StoreID).ID)

                    ' The received item takes over the deleted item's ShareLite ID, so links to
                    ' that ID now resolve to the surviving mail.
                    FTApplication.ShareLiteSession.ImportItem(sShareLiteItemID, ReceivedItem.EntryID, ReceivedItem.Parent.StoreID)

                    FTApplication.ShareLiteSession.UnlockItem(ReceivedItem.EntryID, ReceivedItem.Parent.StoreID)

                    LeaveItem = eUsrSelection.usrLeaveReceivedItem

                    Exit Function
                Next Item
            End If

            ' Reached only when the loop ends without returning, for example after every item in
            ' the leave-existing loop threw.
            LeaveItem = Conflict(ReceivedItem, foundItemsList, sIdentificator)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

#End Region

End Class
