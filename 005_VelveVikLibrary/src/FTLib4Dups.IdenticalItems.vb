' Decides whether a received Outlook item, wrapped as a Redemption RDOMail, duplicates any item in
' a list of already found items. Each candidate with the same message class is compared field by
' field, using rules chosen by that class. Text is compared case-insensitively, bodies are
' stripped of whitespace first, and the CheckAttachments and CheckRecurrence helpers judge the
' parts that need more than a field read. The first match returns True, some mismatches end the
' search early with False, and any exception is logged and yields False.
Imports shareLite3
Imports JaldaRel.Licensing.Wrapper
Imports VelveVik.SecurityEdition
Imports Redemption
Imports JaldaRel.Utils.Localization

Imports System.Data.SQLite

Partial Public Class FTLib4Dups


    ''' <summary>
    ''' Returns True as soon as one candidate matches ReceivedItem under the rules for its class.
    ''' Candidates are checked in list order, and several branches return False on a partial match
    ''' instead of moving on, so the order of foundItemsList can change the result. Operands joined
    ''' with And are all evaluated, so every property in a condition is read even after one has
    ''' already differed.
    ''' </summary>
    Private Function IsIdenticalItems(ByVal ReceivedItem As Redemption.RDOMail, ByVal foundItemsList As List(Of Redemption.RDOMail)) As Boolean


        'Identiczne pola główne w obiektach
        Try

            ' An empty list leaves nothing to compare against. A Nothing list throws here instead,
            ' and the Catch turns that into a logged False.
            If foundItemsList.Count = 0 Then
                Return False
            End If

            For Each SavedItem As Redemption.RDOMail In foundItemsList


                ' Candidates of a different message class are skipped outright, so an appointment
                ' is never compared with a mail item.
                If SavedItem.MessageClass = ReceivedItem.MessageClass Then


                    ' The branch is chosen by the exact class string. A class such as
                    ' IPM.Note.SMIME matches no named case and falls to Case Else, where only
                    ' IPM.Document classes count, so it is never reported identical.
                    Select Case ReceivedItem.MessageClass


                        Case "IPM.Appointment"


                            ' The conversion relies on the message classes having matched. If the
                            ' cast fails, the exception lands in the Catch and the call returns
                            ' False.
                            Dim SavedAppointmentItem As Redemption.RDOAppointmentItem = SavedItem

                            ' Bodies are compared after every LF, CR and space is removed, so
                            ' wrapping and spacing are ignored. For example, "Hello world" plus
                            ' CRLF becomes "Helloworld", which StrComp with CompareMethod.Text
                            ' treats as equal to "helloworld". Categories and Sensitivity use =
                            ' instead of StrComp.
                            If SavedAppointmentItem.Duration = ReceivedItem.Duration And StrComp(SavedAppointmentItem.Location, ReceivedItem.Location, CompareMethod.Text) = 0 And SavedAppointmentItem.Sensitivity = ReceivedItem.Sensitivity And SavedAppointmentItem.Categories = ReceivedItem.Categories And StrComp(SavedAppointmentItem.RequiredAttendees, ReceivedItem.RequiredAttendees, CompareMethod.Text) = 0 And StrComp(SavedAppointmentItem.OptionalAttendees, ReceivedItem.OptionalAttendees, CompareMethod.Text) = 0 And StrComp(Replace(Replace(Replace(SavedAppointmentItem.Body, vbLf, ""), vbCr, ""), " ", ""), Replace(Replace(Replace(ReceivedItem.Body, vbLf, ""), vbCr, ""), " ", ""), CompareMethod.Text) = 0 Then


                                ' Reminder state must agree, and when both items have a reminder
                                ' its time must match too. Two items without reminders pass
                                ' whatever ReminderTime they store. A mismatch here returns False
                                ' for the whole call, so later candidates are not examined.
                                If SavedAppointmentItem.ReminderSet = ReceivedItem.ReminderSet Then

                                    If SavedAppointmentItem.ReminderSet = True Then
                                        'Wiem że ten rodzaj jest z przypomnieniami
                                        'Sprawdzam jeszcze daty
                                        If SavedAppointmentItem.ReminderTime <> ReceivedItem.ReminderTime Then
                                            Return False
                                        End If
                                    End If

                                Else
                                    Return False
                                End If

                                'Odrzuć wydarzenia cykliczne

                                If CheckAttachments(ReceivedItem, SavedAppointmentItem) = False Or CheckRecurrence(ReceivedItem, SavedAppointmentItem) = False Then
                                    ' A False from either CheckAttachments or CheckRecurrence ends
                                    ' the call; both receive the received item first. Both are
                                    ' always called, because Or does not short-circuit.
                                    Return False
                                End If

                                'To jest identyczny komunikat Pomijam
                                Return True
                            End If

                        Case "IPM.Contact"
                            Dim SavedContactItem As Redemption.RDOContactItem = SavedItem

                            ' Names, company, postal addresses and e-mail addresses compare
                            ' case-insensitively, while Sensitivity, Categories, Birthday and
                            ' Anniversary use =. Two contacts that differ only in the
                            ' capitalisation of a name therefore still match.
                            If (StrComp(SavedContactItem.FirstName, ReceivedItem.FirstName, CompareMethod.Text) = 0 And StrComp(SavedContactItem.LastName, ReceivedItem.LastName, CompareMethod.Text) = 0 And StrComp(SavedContactItem.CompanyName, ReceivedItem.CompanyName, CompareMethod.Text) = 0 And StrComp(SavedContactItem.JobTitle, ReceivedItem.JobTitle, CompareMethod.Text) = 0 And StrComp(SavedContactItem.WebPage, ReceivedItem.WebPage, CompareMethod.Text) = 0 And StrComp(SavedContactItem.IMAddress, ReceivedItem.IMAddress, CompareMethod.Text) = 0 And SavedContactItem.Sensitivity = ReceivedItem.Sensitivity And SavedContactItem.Categories = ReceivedItem.Categories And StrComp(SavedContactItem.BusinessAddress, ReceivedItem.BusinessAddress, CompareMethod.Text) = 0 And StrComp(SavedContactItem.HomeAddress, ReceivedItem.HomeAddress, CompareMethod.Text) = 0 And StrComp(SavedContactItem.OtherAddress, ReceivedItem.OtherAddress, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Department, ReceivedItem.Department, CompareMethod.Text) = 0 And StrComp(SavedContactItem.OfficeLocation, ReceivedItem.OfficeLocation, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Profession, ReceivedItem.Profession, CompareMethod.Text) = 0 And StrComp(SavedContactItem.ManagerName, ReceivedItem.ManagerName, CompareMethod.Text) = 0 And StrComp(SavedContactItem.AssistantName, ReceivedItem.AssistantName, CompareMethod.Text) = 0 And StrComp(SavedContactItem.NickName, ReceivedItem.NickName, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Title, ReceivedItem.Title, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Suffix, ReceivedItem.Suffix, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Spouse, ReceivedItem.Spouse, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Email1Address, ReceivedItem.Email1Address, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Email2Address, ReceivedItem.Email2Address, CompareMethod.Text) = 0 And StrComp(SavedContactItem.Email3Address, ReceivedItem.Email3Address, CompareMethod.Text) = 0) And SavedContactItem.Birthday = ReceivedItem.Birthday And SavedContactItem.Anniversary = ReceivedItem.Anniversary Then


                                ' The free/busy address and the whitespace-stripped body form a
                                ' second gate. Failing it reaches no Return, so the loop moves on
                                ' to the next candidate.
                                If StrComp(SavedContactItem.InternetFreeBusyAddress, ReceivedItem.InternetFreeBusyAddress, CompareMethod.Text) = 0 And StrComp(Replace(Replace(Replace(SavedContactItem.Body, vbLf, ""), vbCr, ""), " ", ""), Replace(Replace(Replace(ReceivedItem.Body, vbLf, ""), vbCr, ""), " ", ""), CompareMethod.Text) = 0 Then

                                    ' Unlike the other classes, a contact whose attachments differ
                                    ' moves on to the next candidate instead of ending the search.
                                    If CheckAttachments(ReceivedItem, SavedContactItem) = False Then
                                        Continue For
                                    End If

                                    ' All nineteen phone and fax fields are passed through
                                    ' GetNumber with a second argument of 0, and those results are
                                    ' compared rather than the stored strings. If any pair
                                    ' differs, no Return is reached and the next candidate is
                                    ' tried.
                                    If GetNumber(SavedContactItem.AssistantTelephoneNumber, 0) = GetNumber(ReceivedItem.AssistantTelephoneNumber, 0) And GetNumber(SavedContactItem.BusinessTelephoneNumber, 0) = GetNumber(ReceivedItem.BusinessTelephoneNumber, 0) And GetNumber(SavedContactItem.Business2TelephoneNumber, 0) = GetNumber(ReceivedItem.Business2TelephoneNumber, 0) And GetNumber(SavedContactItem.BusinessFaxNumber, 0) = GetNumber(ReceivedItem.BusinessFaxNumber, 0) And GetNumber(SavedContactItem.CallbackTelephoneNumber, 0) = GetNumber(ReceivedItem.CallbackTelephoneNumber, 0) And GetNumber(SavedContactItem.CarTelephoneNumber, 0) = GetNumber(ReceivedItem.CarTelephoneNumber, 0) And GetNumber(SavedContactItem.CompanyMainTelephoneNumber, 0) = GetNumber(ReceivedItem.CompanyMainTelephoneNumber, 0) And GetNumber(SavedContactItem.HomeTelephoneNumber, 0) = GetNumber(ReceivedItem.HomeTelephoneNumber, 0) And GetNumber(SavedContactItem.Home2TelephoneNumber, 0) = GetNumber(ReceivedItem.Home2TelephoneNumber, 0) And GetNumber(SavedContactItem.HomeFaxNumber, 0) = GetNumber(ReceivedItem.HomeFaxNumber, 0) And GetNumber(SavedContactItem.ISDNNumber, 0) = GetNumber(ReceivedItem.ISDNNumber, 0) And GetNumber(SavedContactItem.MobileTelephoneNumber, 0) = GetNumber(ReceivedItem.MobileTelephoneNumber, 0) And GetNumber(SavedContactItem.OtherTelephoneNumber, 0) = GetNumber(ReceivedItem.OtherTelephoneNumber, 0) And GetNumber(SavedContactItem.OtherFaxNumber, 0) = GetNumber(ReceivedItem.OtherFaxNumber, 0) And GetNumber(SavedContactItem.PagerNumber, 0) = GetNumber(ReceivedItem.PagerNumber, 0) And GetNumber(SavedContactItem.PrimaryTelephoneNumber, 0) = GetNumber(ReceivedItem.PrimaryTelephoneNumber, 0) And GetNumber(SavedContactItem.RadioTelephoneNumber, 0) = GetNumber(ReceivedItem.RadioTelephoneNumber, 0) And GetNumber(SavedContactItem.TelexNumber, 0) = GetNumber(ReceivedItem.TelexNumber, 0) And GetNumber(SavedContactItem.TTYTDDTelephoneNumber, 0) = GetNumber(ReceivedItem.TTYTDDTelephoneNumber, 0) Then
                                        Return True
                                    End If

                                End If
                            End If


                        Case "IPM.Activity"
                            ' Journal items match on Categories, Companies, Sensitivity and
                            ' attachments only; their body and times are not read.
                            Dim SavedJournalItem As Redemption.RDOJournalItem = SavedItem

                            If SavedJournalItem.Categories = ReceivedItem.Categories And StrComp(SavedJournalItem.Companies, ReceivedItem.Companies, CompareMethod.Text) = 0 And SavedJournalItem.Sensitivity = ReceivedItem.Sensitivity Then

                                If CheckAttachments(ReceivedItem, SavedJournalItem) = False Then
                                    ' An attachment mismatch ends the whole search with False
                                    ' rather than trying the next candidate.
                                    Return False
                                End If


                                Return True


                            End If
                        Case "IPM.Mail", "IPM.Note"
                            ' IPM.Mail and IPM.Note share these rules. The candidate is already an
                            ' RDOMail, so no conversion is needed.
                            Dim SavedMailItem As Redemption.RDOMail = SavedItem

                            ' The To, CC and sender strings and the stripped body compare
                            ' case-insensitively. Sensitivity, FlagStatus, Importance and
                            ' Categories must be equal.
                            If SavedMailItem.Sensitivity = ReceivedItem.Sensitivity And SavedMailItem.FlagStatus = ReceivedItem.FlagStatus And SavedMailItem.Importance = ReceivedItem.Importance And SavedMailItem.Categories = ReceivedItem.Categories And StrComp(SavedMailItem.To, ReceivedItem.To, CompareMethod.Text) = 0 And StrComp(SavedMailItem.SenderEmailAddress, ReceivedItem.SenderEmailAddress, CompareMethod.Text) = 0 And StrComp(Replace(Replace(Replace(SavedMailItem.Body, vbLf, ""), vbCr, ""), " ", ""), Replace(Replace(Replace(ReceivedItem.Body, vbLf, ""), vbCr, ""), " ", ""), CompareMethod.Text) = 0 And StrComp(SavedMailItem.CC, ReceivedItem.CC, CompareMethod.Text) = 0 Then


                                If CheckAttachments(ReceivedItem, SavedMailItem) = False Then
                                    Return False
                                End If


                                Return True

                            End If
                        Case "IPM.Post"
                            Dim SavedPostItem As Redemption.RDOPostItem = SavedItem

                            ' Posts are compared without reading their body. ConversationTopic and
                            ' the To line are the only text fields checked.
                            If SavedPostItem.Importance = ReceivedItem.Importance And SavedPostItem.Sensitivity = ReceivedItem.Sensitivity And SavedPostItem.Categories = ReceivedItem.Categories And StrComp(SavedPostItem.To, ReceivedItem.To, CompareMethod.Text) = 0 And StrComp(SavedPostItem.ConversationTopic, ReceivedItem.ConversationTopic, CompareMethod.Text) = 0 And SavedPostItem.FlagStatus = ReceivedItem.FlagStatus Then

                                If CheckAttachments(ReceivedItem, SavedPostItem) = False Then
                                    Return False
                                End If

                                Return True

                            End If
                        Case "IPM.Task"
                            Dim SavedTaskItem As Redemption.RDOTaskItem = SavedItem
                            ' The received item is converted as well, so task members are read
                            ' through RDOTaskItem on both sides.
                            Dim ReceivedTaskItem As Redemption.RDOTaskItem = ReceivedItem

                            ' DueDate, DateCompleted, PercentComplete, TotalWork and ActualWork
                            ' must be exactly equal. Owner, Companies, Mileage and
                            ' BillingInformation compare case-insensitively.
                            If SavedTaskItem.DueDate = ReceivedTaskItem.DueDate And SavedTaskItem.Sensitivity = ReceivedTaskItem.Sensitivity And SavedTaskItem.Status = ReceivedTaskItem.Status And SavedTaskItem.PercentComplete = ReceivedTaskItem.PercentComplete And StrComp(SavedTaskItem.Owner, ReceivedTaskItem.Owner, CompareMethod.Text) = 0 And SavedTaskItem.Importance = ReceivedTaskItem.Importance And SavedTaskItem.Categories = ReceivedTaskItem.Categories And SavedTaskItem.DateCompleted = ReceivedTaskItem.DateCompleted And SavedTaskItem.TotalWork = ReceivedTaskItem.TotalWork And SavedTaskItem.ActualWork = ReceivedTaskItem.ActualWork And StrComp(SavedTaskItem.Companies, ReceivedTaskItem.Companies, CompareMethod.Text) = 0 And StrComp(SavedTaskItem.Mileage, ReceivedTaskItem.Mileage, CompareMethod.Text) = 0 And StrComp(SavedTaskItem.BillingInformation, ReceivedTaskItem.BillingInformation, CompareMethod.Text) = 0 And SavedTaskItem.FlagStatus = ReceivedTaskItem.FlagStatus And StrComp(Replace(Replace(Replace(SavedTaskItem.Body, vbLf, ""), vbCr, ""), " ", ""), Replace(Replace(Replace(ReceivedTaskItem.Body, vbLf, ""), vbCr, ""), " ", ""), CompareMethod.Text) = 0 Then

                                ' This is the same reminder rule as for appointments: both set
                                ' with equal times, or both unset, otherwise the call returns
                                ' False.
                                If SavedTaskItem.ReminderSet = ReceivedTaskItem.ReminderSet Then

                                    If SavedTaskItem.ReminderSet = True Then
                                        'Wiem że ten rodzaj jest z przypomnieniami
                                        'Sprawdzam jeszcze daty
                                        If SavedTaskItem.ReminderTime <> ReceivedTaskItem.ReminderTime Then
                                            Return False
                                        End If
                                    End If

                                Else
                                    Return False
                                End If

                                'Odrzuć wydarzenia cykliczne

                                If CheckAttachments(ReceivedTaskItem, SavedTaskItem) = False Or CheckRecurrence(ReceivedTaskItem, SavedTaskItem) = False Then
                                    ' As for appointments, attachments and recurrence must both
                                    ' agree, or the whole call returns False.
                                    Return False
                                End If

                                'To jest identyczny komunikat Pomijam
                                Return True
                            End If

                        ' Any two sticky notes count as identical once their class matches;
                        ' nothing else is compared.
                        Case "IPM.StickyNote"

                            'Pomijam własności karteczki
                            Return True

                        Case "IPM.DistList"


                            Dim DistListSaved As Redemption.RDODistListItem = SavedItem
                            Dim DistListReceived As Redemption.RDODistListItem = ReceivedItem

                            Dim Pass As Boolean = False

                            ' Member counts must be equal first. Then every received member's
                            ' Address must appear, ignoring case, somewhere in the saved members,
                            ' so order does not matter: {a@x, b@x} matches {B@X, a@x}. Saved
                            ' members are not used up once found, so {a@x, a@x} also matches {a@x,
                            ' b@x}.
                            If DistListSaved.MemberCount = DistListReceived.MemberCount Then

                                For Each ReceivedObjectMember As Redemption.RDOAddressEntry In DistListReceived.Members

                                    ' Pass is reset for each received member. The outer loop exits
                                    ' on the first member not found, so Pass ends True only when
                                    ' every member was found.
                                    Pass = False

                                    For Each SavedObjectMember As Redemption.RDOAddressEntry In DistListSaved.Members

                                        If StrComp(ReceivedObjectMember.Address, SavedObjectMember.Address, CompareMethod.Text) = 0 Then
                                            Pass = True
                                            Exit For
                                        End If

                                    Next

                                    If Pass = False Then
                                        Exit For
                                    End If

                                Next

                                ' With two empty lists the outer loop never runs and Pass keeps
                                ' its initial False. Empty distribution lists therefore never
                                ' match, and the next candidate is tried.
                                If Pass = True Then
                                    Return True
                                End If


                            End If

                        Case Else

                            ' InStr returns the 1-based position of the substring, or 0 when it is
                            ' absent, and any non-zero position converts to True. Every class
                            ' containing IPM.Document is therefore treated as identical without
                            ' its contents being compared. Any other unlisted class falls through
                            ' to the next candidate.
                            If InStr(ReceivedItem.MessageClass, "IPM.Document") Then
                                Return True
                            End If
                    End Select


                End If

            Next

            ' Reached only when no candidate matched and no branch returned early.
            Return False

        Catch ex As Exception
            ' The exception's message and stack trace are passed to the logger. Execution then
            ' leaves the Try without a Return, so the function yields Boolean's default value,
            ' False.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Function


End Class
