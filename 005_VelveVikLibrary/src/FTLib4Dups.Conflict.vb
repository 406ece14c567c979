' Detects and handles conflicting duplicate items held as Redemption RDO objects. Conflict moves a
' received item into the backup conflicts folder, after deleting earlier copies there that carry
' the same identifier. It then stamps named properties that link the moved item to each matching
' original. CheckAttachments and CheckRecurrence decide whether a received item matches an
' existing one, and MergeAttachments copies over attachments the base item lacks. Items are locked
' through the shareLite session before they are deleted or moved.
Imports Redemption
Imports shareLite3
Imports System.Runtime.InteropServices

Partial Public Class FTLib4Dups
#Region " Conflict "
    ''' <summary>
    ''' Returns -100 when there is no received item or the found list is empty, INF_CONFLICT on
    ''' success, and the Int16 default of 0 when the folder is unavailable or an exception is caught
    ''' and logged.
    ''' </summary>
    Private Function Conflict(ByVal ReceivedItem As RDOMail, ByVal foundItemsList As List(Of RDOMail), Optional ByVal sIdentificator As String = "") As Int16 'short
        Try
            Dim iPropTag As Integer
            Dim oBackupConflictFolder As RDOFolder = Nothing
            If ReceivedItem Is Nothing Or foundItemsList.Count = 0 Then Return -100
            oBackupConflictFolder = GetBackupConflictFolder(False, False)
            If oBackupConflictFolder Is Nothing Then Exit Function
            ' The GUID is the MAPI public-strings namespace, and adding 30 (0x1E, PT_STRING8)
            ' turns the named-property ID into a full string property tag, so the same tag can be
            ' used both to filter and to write.
            iPropTag = ReceivedItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Lib4Dups_Identification") + 30
            Dim oFolderItems As RDOItems = oBackupConflictFolder.Items
            Dim oFolderFilter As TableFilter = oFolderItems.MAPITable.Filter
            ' An AND restriction with one content condition, where FL_IGNORECASE alone (with no
            ' substring or prefix flag) matches the whole identifier value without regard to case.
            Dim oRestrAnd As Object = oFolderFilter.SetKind(RestrictionKind.RES_AND)
            Dim oRestrItem As Object = oRestrAnd.add(RestrictionKind.RES_CONTENT)
            oRestrItem.ulFuzzyLevel = ContentFuzzyLevel.FL_IGNORECASE
            oRestrItem.ulPropTag = iPropTag
            oRestrItem.lpProp = sIdentificator
            ' After Restrict, enumerating oFolderItems yields only the earlier conflict copies
            ' that carry this identifier.
            oFolderFilter.Restrict()

            For Each oFolderItem As RDOMail In oFolderItems
                ' Each item's lock and delete is wrapped on its own, so one item that cannot be
                ' removed does not stop the rest from being cleared.
                Try
                    VelveVik.Library.FTApplication.ShareLiteSession.LockItem(oFolderItem.EntryID, oFolderItem.Store.StoreID, False)
                    oFolderItem.Delete()
                Catch
                End Try
            Next
            Try
                ' move message for Conflict to 'Conflicts' folder
                VelveVik.Library.FTApplication.ShareLiteSession.LockItem(ReceivedItem.EntryID, ReceivedItem.Parent.StoreID, False)
            Catch

            End Try
            ' Move returns the item in its new location, and later property writes must target
            ' that object.
            Try
                ReceivedItem = ReceivedItem.Move(oBackupConflictFolder)
            Catch
                ' If the move fails, the item is copied instead, and the last item in the folder
                ' is taken to be the new copy.
                ReceivedItem.CopyTo(oBackupConflictFolder)
                ReceivedItem = oBackupConflictFolder.Items.Item(oBackupConflictFolder.Items.Count)
            End Try
            LogMerge(ReceivedItem, ReceivedItem, FTApplication.DebugMode, "Item moved to Conflicts folder")
            Dim oMAPI As MAPIUtils = New MAPIUtilsClass
            ReceivedItem.UnRead = True
            ' Writing the identifier onto the moved item lets a later conflict with the same
            ' identifier find it through the filter above and delete it.
            oMAPI.HrSetOneProp(ReceivedItem.MAPIOBJECT, iPropTag, sIdentificator, True)
            Dim iStep As Integer = 0
            For Each oFoundItem As RDOMail In foundItemsList
                LogMerge(ReceivedItem, ReceivedItem, FTApplication.DebugMode, "Original ID = " & oFoundItem.EntryID)
                iStep += 1
                ' Links are numbered from 1, so two found items produce Lib4Dups_LinkToOriginal_1
                ' and Lib4Dups_LinkToOriginal_2, each holding one original's EntryID.
                iPropTag = ReceivedItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Lib4Dups_LinkToOriginal_" & iStep) + 30
                oMAPI.HrSetOneProp(ReceivedItem.MAPIOBJECT, iPropTag, oFoundItem.EntryID, True)
            Next

            oMAPI.Cleanup()
            FTHelper.ReleaseComObject(oMAPI)

            ' Flags the receiving process so that it shows the conflict to the user.
            FTApplication.CurrentApplication.ItemsReceivingProcess.ShowConflict = True
            Return INF_CONFLICT
        Catch ex As Exception
            FTErrorLogger.Log(, ex.Message, ex.StackTrace)
        End Try
    End Function
#End Region ' Conflict
#Region " CheckAttachments "
    ''' <summary>
    ''' Returns True only when both items have the same attachment count and each received file name
    ''' appears on the other item, compared without regard to case. Duplicate names are not counted,
    ''' so received {a, a} against {a, b} returns True.
    ''' </summary>
    Private Function CheckAttachments(ByVal oReceivedItem As RDOMail, ByVal oItem As RDOMail) As Boolean
        Try
            If oReceivedItem Is Nothing Or oItem Is Nothing Then Return False
            Dim bFound As Boolean
            If oReceivedItem.Attachments.Count <> oItem.Attachments.Count Then Return False
            ' Two items with no attachments are treated as matching.
            If oReceivedItem.Attachments.Count = 0 Then Return True
            For Each oRAttachment As RDOAttachment In oReceivedItem.Attachments
                For Each oAttachment As RDOAttachment In oItem.Attachments
                    If StrComp(oRAttachment.FileName, oAttachment.FileName, CompareMethod.Text) <> 0 Then
                        bFound = False
                    Else
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Return False
            Next
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(, ex.Message, ex.StackTrace)
            Return False
        End Try
    End Function
#End Region ' CheckAttachments
#Region " MergeAttachments "
    ''' <summary>
    ''' Adds each received attachment whose file name, compared without regard to case, is not
    ''' already on the base item. It returns True even when nothing was added, and False on missing
    ''' input or an error.
    ''' </summary>
    Private Function MergeAttachments(ByVal oReceivedItem As RDOMail, ByVal oBaseItem As RDOMail, Optional ByVal bMerge As Boolean = False) As Boolean
        Try
            If oReceivedItem Is Nothing Or oBaseItem Is Nothing Then Return False
            Dim bFound As Boolean
            If oReceivedItem.Attachments.Count = 0 Then Return True
            For Each oRAttachment As RDOAttachment In oReceivedItem.Attachments
                For Each oAttachment As RDOAttachment In oBaseItem.Attachments
                    If StrComp(oRAttachment.FileName, oAttachment.FileName, CompareMethod.Text) <> 0 Then
                        bFound = False
                    Else
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    LogMerge(oBaseItem, oReceivedItem, FTApplication.DebugMode, "Add attachment = " & oRAttachment.FileName)
                    oBaseItem.Attachments.Add(oRAttachment)
                    ' Sets the first attachment's position to the length of the base item's body.
                    oBaseItem.Attachments.Item(1).Position = Len(oBaseItem.Body)
                End If
            Next
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(, ex.Message, ex.StackTrace)
            Return False
        End Try
    End Function
#End Region ' MergeAttachments
#Region " CheckRecurrence "
    ''' <summary>
    ''' Returns True only for an appointment or task pair whose recurrence patterns agree. Any other
    ''' message class returns False, and an exception returns the default False.
    ''' </summary>
    Private Function CheckRecurrence(ByVal ReceivedItem As RDOMail, ByVal ExistingItem As RDOMail) As Boolean
        Try
            Dim oReceivedRP As RDORecurrencePattern = Nothing
            Dim oExistingRP As RDORecurrencePattern = Nothing
            Dim receivedType As rdoRecurrenceType
            Dim existingType As rdoRecurrenceType
            If ReceivedItem Is Nothing Or ExistingItem Is Nothing Then Return False
            Select Case ReceivedItem.MessageClass
                Case "IPM.Appointment"
                    Dim oReceivedAppt As RDOAppointmentItem = ReceivedItem
                    Dim oExistingAppt As RDOAppointmentItem = ExistingItem
                    oReceivedRP = oReceivedAppt.GetRecurrencePattern
                    oExistingRP = oExistingAppt.GetRecurrencePattern
                    Try
                        ' -1 stands for a pattern whose type could not be read, because the
                        ' assignments after it are skipped if reading throws.
                        receivedType = -1
                        existingType = -1
                        receivedType = oReceivedRP.RecurrenceType
                        existingType = oExistingRP.RecurrenceType
                    Catch
                    End Try
                Case "IPM.Task"
                    Dim oReceivedTask As RDOTaskItem = ReceivedItem
                    Dim oExistingTask As RDOTaskItem = ExistingItem
                    oReceivedRP = oReceivedTask.GetRecurrencePattern
                    oExistingRP = oExistingTask.GetRecurrencePattern
                    Try
                        receivedType = -1
                        existingType = -1
                        receivedType = oReceivedRP.RecurrenceType
                        existingType = oExistingRP.RecurrenceType
                    Catch
                    End Try
                Case Else
                    Return False
            End Select
            ' If the type could be read on only one side, the items differ. If it could be read on
            ' neither side, both are treated as non-recurring and equal.
            If receivedType = -1 Or existingType = -1 Then
                If receivedType <> existingType Then Return False Else Return True
            End If
            If oReceivedRP.RecurrenceType = oExistingRP.RecurrenceType Then
                ' Every pattern field must be equal, the description is compared without regard to
                ' case, and exceptions are compared only by their count.
                If oReceivedRP.DayOfMonth <> oExistingRP.DayOfMonth _
                    Or oReceivedRP.DayOfWeekMask <> oExistingRP.DayOfWeekMask _
                    Or StrComp(oReceivedRP.Description, oExistingRP.Description, CompareMethod.Text) <> 0 _
                    Or oReceivedRP.Duration <> oExistingRP.Duration _
                    Or oReceivedRP.EndTime <> oExistingRP.EndTime _
                    Or oReceivedRP.Exceptions.Count <> oExistingRP.Exceptions.Count _
                    Or oReceivedRP.Instance <> oExistingRP.Instance _
                    Or oReceivedRP.Interval <> oExistingRP.Interval _
                    Or oReceivedRP.MonthOfYear <> oExistingRP.MonthOfYear _
                    Or oReceivedRP.NoEndDate <> oExistingRP.NoEndDate _
                    Or oReceivedRP.Occurrences <> oExistingRP.Occurrences _
                    Or oReceivedRP.PatternEndDate <> oExistingRP.PatternEndDate _
                    Or oReceivedRP.PatternStartDate <> oExistingRP.PatternStartDate _
                    Or oReceivedRP.REgenerate <> oExistingRP.REgenerate _
                    Or oReceivedRP.StartTime <> oExistingRP.StartTime Then
                    Return False
                End If
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(, ex.Message, ex.StackTrace)
        End Try
    End Function
#End Region ' CheckRecurrence
End Class
