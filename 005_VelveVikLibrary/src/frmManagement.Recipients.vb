' Fills a folder's recipient ListView, either from the SQLite Recipients table or from entries
' picked in the Outlook address book through the Redemption RDO session.
' AddRecipientsFromMAPIUtils gathers the picked entries into the shared cContacts collection, and
' GetContacts expands private distribution lists into it recursively. Each new address is inserted
' into the database and shown through Add1Recipient. LoadRecipients rebuilds the list from stored
' rows through that same helper. cContacts is reset to Nothing when an add pass ends, so each pass
' starts empty.
Imports Redemption
Imports System.Data.SQLite
Imports FTSecurity

Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when the address book yields nothing and True otherwise, even if every pick
    ''' was a duplicate. Errors jump to L0, which logs with Erl and clears cContacts.
    ''' </summary>
    Public Function AddRecipientsFromMAPIUtils(ByRef lvRecipients As ListView, ByRef folderID As String, ByRef StoreID As String, ByRef pcRemoved As Collection, ByRef short_Renamed As Boolean) As Boolean
        Dim i As Short
        Dim n As Short
        Dim lvItem As ListViewItem
        Dim bFound As Boolean
        Dim tContact As FTContact
        Dim Rcp As New CRecipient
        On Error GoTo L0
        FTHelper.SaveDebugInfo(1, "mFormSubs_AddRecipientsFromMAPIUtils()", Nothing)
        FTHelper.SaveDebugInfo(2, "", Nothing)
        ' Resume Next here means a failing dialog call leaves lsRecipients as Nothing, which ends
        ' the call with False instead of reaching L0.
        On Error Resume Next
        Dim lsRecipients As Object = FTApplication.RDOSession.AddressBook.ShowAddressBook(, VelveVik.Library.FTApplication.Title, , , 1, VelveVik.Library.FTApplication.GetLocalizedText("mFormSubs", "recipes"))
        On Error GoTo L0
        FTHelper.SaveDebugInfo(3, "", Nothing)

        AddRecipientsFromMAPIUtils = False 'There was Change at Recipient List
        FTHelper.SaveDebugInfo(4, "", Nothing)
        If lsRecipients IsNot Nothing Then
            FTHelper.SaveDebugInfo(5, "", Nothing)
            AddRecipientsFromMAPIUtils = True
            FTHelper.SaveDebugInfo(6, "", Nothing)
            ' RDO collections are 1-based, so the loop runs from 1 through Count.
            For i = 1 To lsRecipients.Count
                If lsRecipients.Item(i).DisplayType = rdoDisplayType.olPrivateDistList Then
                    ' A private distribution list is not added directly. A 48-character slice of
                    ' its EntryID, starting at position 73, opens the list item, and GetContacts
                    ' flattens its members into cContacts.
                    GetContacts(FTApplication.RDOSession.GetMessageFromID(Mid(lsRecipients.Item(i).EntryID, 73, 48)))
                Else
                    If cContacts Is Nothing Then
                        cContacts = New Collection
                    End If

                    tContact = New FTContact
                    tContact.eMail = FTHelper.DoubleApostrophe(lsRecipients.Item(i).AddressEntry.SMTPAddress, True)
                    tContact.Name = FTHelper.DoubleApostrophe(lsRecipients.Item(i).AddressEntry.Name, False)
                    tContact.MailType = lsRecipients.Item(i).AddressEntry.Type
                    cContacts.Add(tContact)
                End If
            Next i

            If cContacts Is Nothing Then
                cContacts = New Collection
            End If
            For n = 1 To cContacts.Count
                FTHelper.SaveDebugInfo(7, "", Nothing)
                tContact = cContacts.Item(n)
                Rcp = New CRecipient
                FTHelper.SaveDebugInfo(8, "", Nothing)

                ' "EX" entries keep the name exactly as collected. Other types go through
                ' SplitName and fall back to the address when that yields an empty string.
                If tContact.MailType = "EX" Then
                    FTHelper.SaveDebugInfo(9, "", Nothing)
                    Rcp.eMail = tContact.eMail
                    FTHelper.SaveDebugInfo(10, "", Nothing)
                    Rcp.Name = tContact.Name
                    FTHelper.SaveDebugInfo(11, "", Nothing)
                Else
                    FTHelper.SaveDebugInfo(12, "", Nothing)
                    Rcp.eMail = tContact.eMail
                    FTHelper.SaveDebugInfo(13, "", Nothing)
                    Rcp.Name = FTHelper.SplitName(tContact.Name)
                    If Rcp.Name = "" Then Rcp.Name = Rcp.eMail
                    FTHelper.SaveDebugInfo(14, "", Nothing)
                End If
                ' Contacts with no address are skipped entirely: they are neither stored nor
                ' shown.
                If Rcp.eMail <> "" Then

                    For Each lvItem In lvRecipients.Items
                        FTHelper.SaveDebugInfo(19, "", Nothing)
                        ' Both the tooltip and sub-item 2 hold the address set by Add1Recipient,
                        ' so either one serves as the duplicate key.
                        If short_Renamed Then
                            FTHelper.SaveDebugInfo(20, "", Nothing)
                            bFound = lvItem.ToolTipText = Rcp.eMail
                            FTHelper.SaveDebugInfo(21, "", Nothing)
                        Else
                            FTHelper.SaveDebugInfo(22, "", Nothing)
                            bFound = lvItem.SubItems(2).Text = Rcp.eMail
                            FTHelper.SaveDebugInfo(23, "", Nothing)
                        End If
                        If bFound Then Exit For 'Add new to Listbox to avoid dublication
                    Next lvItem

                    If Not bFound Then 'Add Contact
                        FTHelper.SaveDebugInfo(24, "", Nothing)
                        ' The object returned by InsertRecipient replaces Rcp, so the row shown
                        ' reflects what the database layer hands back.
                        Rcp = FTApplication.Database.InsertRecipient(folderID, StoreID, Rcp)

                        FTHelper.SaveDebugInfo(25, "", Nothing)
                        ' Setting isPresent makes Add1Recipient draw the new row checked.
                        Rcp.isPresent = True
                        FTHelper.SaveDebugInfo(26, "", Nothing)
                        Add1Recipient(lvRecipients, Rcp, pcRemoved, short_Renamed)

                        FTHelper.SaveDebugInfo(27, "", Nothing)
                    End If
                End If
            Next n

            lvItem = Nothing
        End If
        ' Cleared so that contacts from this pass are not carried into the next call, since both
        ' loops here and GetContacts only append.
        cContacts = Nothing
        Exit Function
L0:
        FTErrorLogger.Log(Err, Err.Description, "frmSubs_AddRecipientsFromMAPIUtil", " Line = " & CStr(Erl))
        cContacts = Nothing
    End Function

    ''' <summary>
    ''' Builds one row with an empty first column, then name, address and a localized rights label.
    ''' A Status outside the three listed rights adds no label column. pcRemoved is updated for the
    ''' address through RemovedChange.
    ''' </summary>
    Private Sub Add1Recipient(ByRef lv As ListView, ByRef tRcp As CRecipient, ByRef pcRemoved As Collection, ByRef short_Renamed As Boolean)
        Try

            Dim lvItem As ListViewItem

            lvItem = lv.Items.Add("")
            With lvItem
                .SubItems.Add(tRcp.Name)
                FTHelper.RemovedChange(pcRemoved, tRcp.eMail, True)
                .SubItems.Add(tRcp.eMail)
                .ToolTipText = tRcp.eMail
                Select Case tRcp.Status
                    Case CRecipient.eRights.OnlyView
                        .SubItems.Add(FTApplication.GetLocalizedText("mFormSubs", "View"))
                    Case CRecipient.eRights.FullNoDelete
                        .SubItems.Add(FTApplication.GetLocalizedText("mFormSubs", "FullNoDelete"))
                    Case CRecipient.eRights.FullRights
                        .SubItems.Add(FTApplication.GetLocalizedText("mFormSubs", "Full"))
                End Select

                ' The check box mirrors isPresent, so stored rows and freshly added ones share one
                ' rule.
                If tRcp.isPresent Then
                    .Checked = True
                Else
                    .Checked = False
                End If
            End With
            lvItem = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Err, ex.Message, "mFormSubs_Add1Recipient", ex.StackTrace)
        End Try
    End Sub


    Public Sub LoadRecipients(ByVal folderID As String, ByVal StoreID As String, ByVal lv As System.Windows.Forms.ListView, ByVal pcRemoved As Collection, ByVal remButton As Button, ByVal short_Renamed As Boolean)

        Dim i As Short
        Dim rcp As CRecipient

        Using cmd As New SQLiteCommand(FTApplication.Database.Connection)

            If short_Renamed Then
                ' With short_Renamed only rows whose bool column is 1 are listed; otherwise every
                ' row for the folder is loaded.
                cmd.CommandText = "SELECT * FROM Recipients WHERE bool = 1 AND folderID = @folderID"
            Else
                cmd.CommandText = "SELECT * FROM Recipients WHERE folderID = @folderID"
            End If
            cmd.Parameters.Add("@folderID", DbType.String).Value = folderID
            Using reader As SQLiteDataReader = cmd.ExecuteReader

                ' pcRemoved is emptied before refilling so that only calls made during this load
                ' through Add1Recipient populate it.
                If pcRemoved Is Nothing Then
                    pcRemoved = New Collection
                Else
                    pcRemoved.Clear()
                End If
                lv.Items.Clear()

                If reader.HasRows() Then
                    Do While reader.Read()
                        rcp = New CRecipient

                        With rcp
                            ' Columns are read by position from SELECT *, so the order name,
                            ' address, last update, last received, present flag, status must match
                            ' the table layout.
                            .Name = reader(0).ToString
                            .eMail = reader(1).ToString
                            ' A NULL date becomes 1 January 1990; a non-NULL value is parsed from
                            ' its text form.
                            .LastUpdate = CDate(If(IsDBNull(reader(2)), DateSerial(1990, 1, 1), DateTime.Parse(reader(2).ToString)))
                            .LastReceived = CDate(If(IsDBNull(reader(3)), DateSerial(1990, 1, 1), DateTime.Parse(reader(3).ToString)))
                            .isPresent = Convert.ToBoolean(reader(4))
                            .Status = Convert.ToInt32(reader(5))
                        End With


                        Add1Recipient(lv, rcp, pcRemoved, short_Renamed)
                    Loop
                End If
            End Using
        End Using

        ' Every entry collected during the load is flagged wasPresent. An entry that lacks that
        ' member raises an error, which the empty Catch skips.
        For i = 1 To pcRemoved.Count
            Try
                pcRemoved(i).wasPresent = True
            Catch : End Try
        Next

        ' The remove button is enabled only when rows exist, and the first row is selected so it
        ' has a target.
        ' Under Mono the rows that ItemCheck selected while the list was filled stay selected
        ' beside the row the user clicks; only the first row is kept.
        For Each item As ListViewItem In lv.Items : item.Selected = False : Next
        remButton.Enabled = (lv.Items.Count > 0)
        If remButton.Enabled Then lv.Items(0).Selected = True
    End Sub

    ''' <summary>
    ''' Reads the member count through MemberCount and falls back to Count when that is zero or
    ''' fails under Resume Next. A list still at zero adds nothing.
    ''' </summary>
    Private Sub GetContacts(ByRef lsDist As Object)
        On Error GoTo L0
        Dim i As Short
        Dim s As Short
        Dim tContact As FTContact

        On Error Resume Next
        s = lsDist.MemberCount
        If s = 0 Then s = lsDist.Count
        On Error GoTo L0
        If s = 0 Then Exit Sub
        If cContacts Is Nothing Then
            cContacts = New Collection
        End If

        For i = 1 To s
            ' Nested private lists and members whose Address equals "Unknown" in any case are
            ' opened from a 48-character EntryID slice at position 43 and expanded recursively.
            ' All other members become contacts.
            If lsDist.GetMember(i).DisplayType = rdoDisplayType.olPrivateDistList Or StrComp(lsDist.GetMember(i).Address, "Unknown", CompareMethod.Text) = 0 Then
                GetContacts(FTApplication.RDOSession.GetMessageFromID(Mid(lsDist.GetMember(i).EntryID, 43, 48)))
            Else
                tContact = New FTContact
                ' Values are stored as read from the address entry, with no DoubleApostrophe step
                ' as in the caller.
                tContact.eMail = lsDist.GetMember(i).AddressEntry.SMTPAddress
                tContact.MailType = lsDist.GetMember(i).AddressEntry.Type
                tContact.Name = lsDist.GetMember(i).AddressEntry.Name
                cContacts.Add(tContact)
            End If
        Next i
        Exit Sub
L0:
        ' Logs the failing line through Erl. Contacts gathered before the error stay in cContacts
        ' for the caller.
        FTErrorLogger.Log(Err, Err.Description, "mFormSubs_GetContacts()", " Line = " & CStr(Erl))
    End Sub

    ''' <summary>
    ''' The signature takes a folder ID, a store ID and a flag for whether the call is local.
    ''' </summary>
    Private Delegate Sub InitDelegate(ByVal folderID As String, ByVal StoreID As String, ByVal LocalCall As Boolean)

    ''' <summary>
    ''' Being a Structure, each assignment copies all four fields rather than sharing one instance.
    ''' </summary>
    Public Structure STRUCT_REMOVEDMAIL
        Public folderID As String
        Public tBCC As String
        Public tText As String
        Public WasMail As Boolean
    End Structure
End Class
