' Builds a Redemption MAPI restriction that finds items likely to duplicate a given Outlook item,
' choosing the match criteria by the item's message class. GetFilter fills the TableFilter passed
' by reference. It turns the root into an AND, hangs at most one AND or OR group under it, and
' adds content or property conditions taken from the item's own values. Dates match within one
' second either side, text matches case-insensitively, and contact phone numbers match as
' substrings in many spellings produced by GetNumber and FormatPhoneNumber. When an item offers no
' usable key, the filter reference is set to Nothing so the caller can tell no search applies, and
' exceptions go to FTErrorLogger.Log instead of propagating.
Partial Public Class FTLib4Dups

    ''' <summary>
    ''' Adds restriction nodes to the caller's filter in place. On return the reference is either
    ''' that same filter, now holding the conditions, or Nothing when the item gave no usable key.
    ''' oItem is late bound, so every property read here is resolved at run time, and an item
    ''' lacking a member throws into the outer Catch.
    ''' </summary>
    Private Sub GetFilter(ByVal oItem As Object, ByRef Filter_Renamed As Redemption.TableFilter)

        ' The four node variables are levels of the restriction tree. Node 1 is the root, node 2
        ' the single group under it, node 3 a condition or subgroup inside that group, and node 4
        ' a condition inside a node 3 subgroup.
        Dim oFilterNode1 As Object
        Dim oFilterNode2 As Object
        Dim oFilterNode3 As Object
        Dim oFilterNode4 As Object
        ' cuEmail holds one email slot at a time while the three slots are walked.
        Dim cuEmail As String
        ' cuPhone holds the raw phone field just read. Once GetNumber has run, it holds that
        ' call's result for the formatting passes.
        Dim cuPhone As String
        ' cuPhoneNumber is the second-pass spelling of a number, the value written into each of
        ' the 19 phone conditions inside the variant loop.
        Dim cuPhoneNumber As String
        Dim cuFormattedPhoneNumber As String
        ' Becomes True only when at least one formatted phone variant is added. It is checked once
        ' after the phone loop to decide whether the contact filter is kept.
        Dim bIsValidFilter As Boolean
        ' Holds the item's start or due date, so that both window bounds derive from one read of
        ' the value.
        Dim dCorrectedDate As Date
        ' iCounter1 walks email slots or phone fields, iCounter2 the four formatting styles, and
        ' iCounter3 the position handed to the first formatting pass.
        Dim iCounter1 As Short
        Dim iCounter2 As Short
        Dim iCounter3 As Short
        ' iLenOfPhoneNumber bounds the first-pass position loop. It is set only through the
        ' GetNumber call.
        Dim iLenOfPhoneNumber As Short
        ' iNumFormatCount is the position for the second formatting pass, and iNumFormatLength is
        ' the length of the first-pass result that bounds it.
        Dim iNumFormatCount As Short
        Dim iNumFormatLength As Short
        Dim cuAuthor As String

        Try

            ' Locals are reset before the guard so that the Len and Replace tests further down
            ' always see an assigned string.
            oFilterNode1 = Nothing
            oFilterNode2 = Nothing
            oFilterNode3 = Nothing
            oFilterNode4 = Nothing
            cuEmail = ""
            cuPhone = ""
            cuFormattedPhoneNumber = ""
            cuPhoneNumber = ""

            ' With either argument missing, the sub returns at once and leaves Filter_Renamed as
            ' it was. Or is used rather than OrElse, so both sides are evaluated, but both are
            ' plain Is Nothing tests.
            If oItem Is Nothing Or Filter_Renamed Is Nothing Then Exit Sub

            ' SetKind makes the root an AND node and returns it. Each branch below adds at most
            ' one group under this root, so the root's AND simply wraps that group.
            oFilterNode1 = Filter_Renamed.SetKind(Redemption.RestrictionKind.RES_AND)
            ' cuAuthor starts empty so that, if reading the Author field fails in the document
            ' branch, the Len test there takes the must-not-exist path.
            cuAuthor = ""

            ' Cases are whole-string matches. A class such as IPM.Note.Custom or
            ' IPM.Contact.Custom falls to Case Else and, unless it contains IPM.Document, is
            ' matched by subject alone.
            Select Case oItem.MessageClass

                ' Appointments are matched by subject when there is one, otherwise by duration.
                ' Both cases also require a start time within one second either side.
                Case "IPM.Appointment"

                    ' Len returns an Integer, and a nonzero length converts to True. A subject
                    ' made only of spaces therefore counts as present here, unlike the phone and
                    ' email tests, which strip spaces first.
                    If Len(oItem.Subject) Then
                        ' Under this AND group, the subject or duration condition and both time
                        ' bounds must all hold for a row to match.
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                        ' A content node with FL_IGNORECASE alone and no substring flag compares
                        ' whole strings. "Team meeting" matches "TEAM MEETING" but not "Team
                        ' meeting notes".
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                        oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                        oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                        oFilterNode3.lpProp = oItem.Subject

                    Else
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)
                        ' With no subject, equality on duration stands in as the identifying
                        ' value.
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                        oFilterNode3.relop = Redemption.PropsRelop.RELOP_EQ
                        ' GetIDsFromNames yields the ID of a named property in the given
                        ' namespace. Adding 3 (PT_LONG) forms the full tag whose value is compared
                        ' for equality with oItem.Duration.
                        oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062002-0000-0000-C000-000000000046}", &H8213S) + 3S
                        oFilterNode3.lpProp = oItem.Duration
                    End If

                    ' Adding 64 (&H40, PT_SYSTIME) to the named ID forms a date-time tag. This
                    ' upper bound and the lower bound below together make a closed window on the
                    ' start property.
                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062002-0000-0000-C000-000000000046}", &H820DS) + 64S
                    ' Stored MAPI times are UTC, so the local Start is converted before the bounds
                    ' are computed. A start of 14:00:00 UTC yields bounds 13:59:59 and 14:00:01,
                    ' so a copy with the same start to the second matches while one three seconds
                    ' off does not.
                    dCorrectedDate = oItem.Start
                    oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, dCorrectedDate.ToUniversalTime)

                    ' Lower bound of the same window. Without it, any appointment that started
                    ' earlier would pass the RELOP_LE test.
                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062002-0000-0000-C000-000000000046}", &H820DS) + 64S
                    oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, dCorrectedDate.ToUniversalTime)

                ' Contacts are keyed in priority order: names if either exists, else company name,
                ' else email addresses, else phone numbers. Only the first available key is used.
                Case "IPM.Contact"

                    ' Or evaluates both Len calls, and each is a late-bound property read on the
                    ' item.
                    If Len(oItem.FirstName) <> 0 Or Len(oItem.LastName) <> 0 Then

                        ' Each name present adds its own condition under this AND, so with both
                        ' names set a candidate must match both. With only LastName set, any
                        ' contact with that surname matches, whatever its first name.
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                        If Len(oItem.FirstName) Then
                            ' The RES_OR holds a single content condition, so it matches exactly
                            ' what that condition alone would; it only adds a level to the tree.
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_OR)
                            oFilterNode4 = oFilterNode3.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode4.ulPropTag = &H3A06001E ' PR_GIVEN_NAME
                            oFilterNode4.lpProp = oItem.FirstName
                        End If

                        ' Same pattern for the surname, giving a second OR subgroup beside the
                        ' first under the AND.
                        If Len(oItem.LastName) Then
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_OR)
                            oFilterNode4 = oFilterNode3.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode4.ulPropTag = &H3A11001E ' PR_SURNAME
                            oFilterNode4.lpProp = oItem.LastName
                        End If

                    ElseIf Len(Replace(oItem.CompanyName, " ", "")) Then

                        ' Company name becomes one whole-string, case-insensitive condition. The
                        ' emptiness test above strips spaces, but the value stored here is the
                        ' original string with its spaces.
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_OR)
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                        oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                        oFilterNode3.ulPropTag = &H3A16001E ' PR_COMPANY_NAME
                        oFilterNode3.lpProp = oItem.CompanyName

                    Else

                        ' This is an OR group, so any one email or phone condition added below is
                        ' enough for a candidate to match.
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_OR)

                        ' Email addresses take precedence. Phone numbers are used only when all
                        ' three email slots are empty.
                        If Len(oItem.Email1Address) <> 0 Or Len(oItem.Email2Address) <> 0 Or Len(oItem.Email3Address) <> 0 Then

                            ' Each nonblank address is checked against all three email slots of
                            ' the candidate, so an address held as Email1 here still matches a
                            ' contact holding it in Email3. With only Email2Address set, this loop
                            ' adds 3 conditions; with all three set, it adds 9.
                            For iCounter1 = 1 To 3
                                Select Case iCounter1
                                    Case 1
                                        cuEmail = oItem.Email1Address
                                    Case 2
                                        cuEmail = oItem.Email2Address
                                    Case 3
                                        cuEmail = oItem.Email3Address
                                End Select

                                ' Replace strips spaces only for this test, so an address made
                                ' only of spaces adds no condition.
                                If Len(Replace(cuEmail, " ", "")) Then

                                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                                    ' Adding 30 (&H1E, PT_STRING8) turns each named ID into a
                                    ' string tag. The three tags differ only in the named ID
                                    ' passed to GetIDsFromNames, and each receives the same
                                    ' address.
                                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H8083S) + 30S
                                    oFilterNode3.lpProp = cuEmail

                                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H8093S) + 30S
                                    oFilterNode3.lpProp = cuEmail

                                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H80A4S) + 30S
                                    oFilterNode3.lpProp = cuEmail

                                End If

                            Next

                        Else

                            ' This path runs when no email is present and walks the 19 phone
                            ' fields. Each nonblank field first adds a substring match on its own
                            ' tag. The shared block after the Select then adds formatted variants
                            ' across all 19 tags.
                            For iCounter1 = 1 To 19

                                Select Case iCounter1

                                    Case 1
                                        cuPhone = oItem.AssistantTelephoneNumber
                                        ' A field made only of spaces is skipped here and again by
                                        ' the identical test after the Select.
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            ' FL_SUBSTRING matches the number anywhere in the
                                            ' candidate's field, so "555 1234" matches a stored
                                            ' "+1 555 1234". FL_IGNORECASE matters only for
                                            ' letters, as in extensions.
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A2E001E ' PR_ASSISTANT_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 2
                                        cuPhone = oItem.BusinessTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A08001E ' PR_BUSINESS_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 3
                                        cuPhone = oItem.Business2TelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A1B001E ' PR_BUSINESS2_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 4
                                        cuPhone = oItem.BusinessFaxNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A24001E ' PR_BUSINESS_FAX_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 5
                                        cuPhone = oItem.CallbackTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A02001E ' PR_CALLBACK_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 6
                                        cuPhone = oItem.CarTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A1E001E ' PR_CAR_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 7
                                        cuPhone = oItem.CompanyMainTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A57001E ' PR_COMPANY_MAIN_PHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 8
                                        cuPhone = oItem.HomeTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A09001E ' PR_HOME_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 9
                                        cuPhone = oItem.Home2TelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A2F001E ' PR_HOME2_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 10
                                        cuPhone = oItem.HomeFaxNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A25001E ' PR_HOME_FAX_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 11
                                        cuPhone = oItem.ISDNNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A2D001E ' PR_ISDN_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 12
                                        cuPhone = oItem.MobileTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A1C001E ' PR_MOBILE_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 13
                                        cuPhone = oItem.OtherTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A1F001E ' PR_OTHER_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 14
                                        cuPhone = oItem.OtherFaxNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A23001E ' PR_PRIMARY_FAX_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 15
                                        cuPhone = oItem.PagerNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A21001E ' PR_PAGER_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 16
                                        cuPhone = oItem.PrimaryTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A1A001E ' PR_PRIMARY_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 17
                                        cuPhone = oItem.RadioTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A1D001E ' PR_RADIO_TELEPHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 18
                                        cuPhone = oItem.TelexNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A2C001E ' PR_TELEX_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                    Case 19
                                        cuPhone = oItem.TTYTDDTelephoneNumber
                                        If Len(Replace(cuPhone, " ", "")) Then
                                            oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                            oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                            oFilterNode4.ulPropTag = &H3A4B001E ' PR_TTYTDD_PHONE_NUMBER
                                            oFilterNode4.lpProp = cuPhone
                                        End If

                                End Select

                                ' cuPhone still holds the value read in the case just processed,
                                ' so this block runs once for each nonblank phone field, after
                                ' that field's own condition.
                                If Len(Replace(cuPhone, " ", "")) Then

                                    ' GetNumber's result replaces cuPhone. iLenOfPhoneNumber,
                                    ' passed alongside it, bounds the position loop below.
                                    cuPhone = GetNumber(cuPhone, iLenOfPhoneNumber)

                                    ' Four formatting styles are each tried at every position from
                                    ' 0 to iLenOfPhoneNumber, and both values are handed to
                                    ' FormatPhoneNumber unchanged.
                                    For iCounter2 = 1 To 4

                                        For iCounter3 = 0 To iLenOfPhoneNumber

                                            ' The first pass formats the number with this style
                                            ' and position. Its length sets the range of the
                                            ' second pass.
                                            cuFormattedPhoneNumber = FormatPhoneNumber(cuPhone, iCounter2, iCounter3)
                                            iNumFormatLength = Len(cuFormattedPhoneNumber)

                                            ' The second pass reformats the first result at each
                                            ' position, so one stored number yields many
                                            ' spellings. Each pass adds 19 conditions, one per
                                            ' phone tag. With iLenOfPhoneNumber 10 and formatted
                                            ' lengths of 12, this nest adds at most 4 × 11 × 13 ×
                                            ' 19 = 10,868 conditions for a single number.
                                            For iNumFormatCount = 0 To iNumFormatLength

                                                ' When the second-pass position reaches the
                                                ' first-pass position (other than 0), the loop
                                                ' variable jumps ahead by 2. If that would reach the
                                                ' end of the string, the pass stops instead. With
                                                ' iNumFormatLength 12 and iCounter3 3: 3 + 2 = 5 <
                                                ' 12, so positions 3 and 4 are skipped and the
                                                ' variant at 5 is built. With iCounter3 11, 13 is
                                                ' not below 12, so the pass ends there.
                                                If iCounter3 = iNumFormatCount And iCounter3 <> 0 Then
                                                    If iNumFormatCount + 2 < iNumFormatLength Then
                                                        iNumFormatCount = iNumFormatCount + 2
                                                    Else
                                                        Exit For
                                                    End If
                                                End If

                                                ' The result of formatting the already formatted
                                                ' string is the value written into all 19 conditions
                                                ' below.
                                                cuPhoneNumber = FormatPhoneNumber(cuFormattedPhoneNumber, iCounter2, iNumFormatCount)

                                                ' The same spelling is tried against every phone
                                                ' tag. A number stored here as a home phone can
                                                ' therefore match a candidate holding it as a mobile
                                                ' or business number.
                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A2E001E ' PR_ASSISTANT_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A08001E ' PR_BUSINESS_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A1B001E ' PR_BUSINESS2_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A24001E ' PR_BUSINESS_FAX_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A02001E ' PR_CALLBACK_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A1E001E ' PR_CAR_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A57001E ' PR_COMPANY_MAIN_PHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A09001E ' PR_HOME_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A2F001E ' PR_HOME2_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A25001E ' PR_HOME_FAX_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A2D001E ' PR_ISDN_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A1C001E ' PR_MOBILE_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A1F001E ' PR_OTHER_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A23001E ' PR_PRIMARY_FAX_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A21001E ' PR_PAGER_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A1A001E ' PR_PRIMARY_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A1D001E ' PR_RADIO_TELEPHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A2C001E ' PR_TELEX_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                oFilterNode4 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                                                oFilterNode4.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_SUBSTRING
                                                oFilterNode4.ulPropTag = &H3A4B001E ' PR_TTYTDD_PHONE_NUMBER
                                                oFilterNode4.lpProp = cuPhoneNumber

                                                ' Records that the contact filter now holds at least
                                                ' one formatted phone condition.
                                                bIsValidFilter = True

                                            Next

                                        Next

                                    Next

                                End If

                            Next
                            ' Only the formatted-variant loop sets the flag; the substring
                            ' conditions added inside the Select Case do not. A contact with no
                            ' name, company, email or nonblank phone leaves the flag False, and
                            ' the caller receives Nothing.
                            If Not bIsValidFilter Then Filter_Renamed = Nothing
                        End If
                    End If

                ' Distribution lists are matched by subject only. With no subject there is no key,
                ' and the filter reference is cleared.
                Case "IPM.DistList"

                    ' The same Len rule as appointments applies, so a subject of spaces still
                    ' counts.
                    If Len(oItem.Subject) Then
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                        oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                        oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                        oFilterNode3.lpProp = oItem.Subject
                    Else
                        Filter_Renamed = Nothing
                    End If

                ' Activities are matched on subject or duration, plus equal type and a start time
                ' within one second either side, all under one AND.
                Case "IPM.Activity"

                    If Len(oItem.Subject) Then
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                        oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                        oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                        oFilterNode3.lpProp = oItem.Subject
                    Else
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                        oFilterNode3.relop = Redemption.PropsRelop.RELOP_EQ
                        ' This is the same duration fallback as appointments, but the named ID
                        ' comes from this item's own namespace, with 3 added for PT_LONG.
                        oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{0006200A-0000-0000-C000-000000000046}", &H8707S) + 3S
                        oFilterNode3.lpProp = oItem.Duration
                    End If

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_EQ
                    ' Type is compared through a PT_STRING8 tag (30) with exact equality, so only
                    ' activities of the same type pair up.
                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{0006200A-0000-0000-C000-000000000046}", &H8700S) + 30S
                    oFilterNode3.lpProp = oItem.Type

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{0006200A-0000-0000-C000-000000000046}", &H8706S) + 64S
                    ' Uses the same one-second UTC window as appointments, built on this
                    ' namespace's start property.
                    dCorrectedDate = oItem.Start
                    oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, dCorrectedDate.ToUniversalTime)

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                    oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{0006200A-0000-0000-C000-000000000046}", &H8706S) + 64S
                    oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, dCorrectedDate.ToUniversalTime)

                ' For mail items, the subject is always matched. Items in Sent Items are then
                ' matched on recipients and delivery time; items elsewhere on sender and send or
                ' delivery time.
                Case "IPM.Mail", "IPM.Note"

                    oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                    ' FL_IGNORENONSPACE adds tolerance for nonspacing characters on top of case.
                    ' An empty subject is still added as a condition here, unlike the appointment
                    ' branch.
                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_IGNORENONSPACE
                    oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                    oFilterNode3.lpProp = oItem.Subject

                    ' Comparing EntryIDs tells whether the item's parent is the default Sent Items
                    ' folder of the session held by FTApplication.RDOSession.
                    If FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).EntryID = oItem.Parent.EntryID Then

                        ' To and CC display strings are compared whole. When one is empty no
                        ' condition is added, so candidates with any value in that field stay
                        ' eligible.
                        If Len(oItem.To) Then
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode3.ulPropTag = &HE04001E ' PR_DISPLAY_TO
                            oFilterNode3.lpProp = oItem.To
                        End If

                        If Len(oItem.CC) Then
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode3.ulPropTag = &HE03001E ' PR_DISPLAY_CC
                            oFilterNode3.lpProp = oItem.CC
                        End If

                        ' In Sent Items the window uses delivery time, read from ReceivedTime and
                        ' converted to UTC, one second either side.
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                        oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                        oFilterNode3.ulPropTag = &HE060040 ' PR_MESSAGE_DELIVERY_TIME
                        oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, oItem.ReceivedTime.ToUniversalTime)

                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                        oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                        oFilterNode3.ulPropTag = &HE060040 ' PR_MESSAGE_DELIVERY_TIME
                        oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, oItem.ReceivedTime.ToUniversalTime)

                    Else
                        ' Outside Sent Items, the sender address is matched whole and
                        ' case-insensitively when present.
                        If Len(oItem.SenderEmailAddress) Then
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode3.ulPropTag = &HC1F001E ' PR_SENDER_EMAIL_ADDRESS
                            oFilterNode3.lpProp = oItem.SenderEmailAddress
                        End If

                        ' Items whose Sent flag is set are windowed on submit time taken from
                        ' SentOn. Others fall back to delivery time taken from ReceivedTime.
                        If oItem.Sent Then

                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                            oFilterNode3.ulPropTag = &H390040 ' PR_CLIENT_SUBMIT_TIME
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, oItem.SentOn.ToUniversalTime)

                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                            oFilterNode3.ulPropTag = &H390040 ' PR_CLIENT_SUBMIT_TIME
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, oItem.SentOn.ToUniversalTime)

                        Else

                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                            oFilterNode3.ulPropTag = &HE060040 ' PR_MESSAGE_DELIVERY_TIME
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, oItem.ReceivedTime.ToUniversalTime)

                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                            oFilterNode3.ulPropTag = &HE060040 ' PR_MESSAGE_DELIVERY_TIME
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, oItem.ReceivedTime.ToUniversalTime)

                        End If

                    End If

                ' Sticky notes are matched by subject only, and get no filter when the subject is
                ' empty.
                Case "IPM.StickyNote"

                    If Len(oItem.Subject) Then
                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                        oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                        oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                        oFilterNode3.lpProp = oItem.Subject
                    Else
                        Filter_Renamed = Nothing
                    End If

                ' Posts match on subject and sender address, both ignoring case and nonspacing
                ' characters and both added even when empty, plus a one-second window. The window
                ' bounds come from ReceivedTime while the tag compared is PR_CLIENT_SUBMIT_TIME.
                Case "IPM.Post"

                    oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_IGNORENONSPACE
                    oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                    oFilterNode3.lpProp = oItem.Subject

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_IGNORENONSPACE
                    oFilterNode3.ulPropTag = &HC1F001E ' PR_SENDER_EMAIL_ADDRESS
                    oFilterNode3.lpProp = oItem.SenderEmailAddress

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                    oFilterNode3.ulPropTag = &H390040 ' PR_CLIENT_SUBMIT_TIME
                    oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, oItem.ReceivedTime.ToUniversalTime)

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                    oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                    oFilterNode3.ulPropTag = &H390040 ' PR_CLIENT_SUBMIT_TIME
                    oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, oItem.ReceivedTime.ToUniversalTime)

                ' Tasks match on subject plus two date properties from the task namespace. Each
                ' date either matches within one second or, when empty, must be absent on the
                ' candidate.
                Case "IPM.Task"

                    oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                    oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                    oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_IGNORENONSPACE
                    oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                    oFilterNode3.lpProp = oItem.Subject

                    ' Any failure while reading or adding the dates is swallowed here. The subject
                    ' condition and any date conditions already added remain, and the filter is
                    ' still returned.
                    Try

                        ' Fields, indexed by the full PT_SYSTIME tag, reads the first date. The
                        ' Len result chooses between a window match and a must-not-exist match.
                        If Len(oItem.Fields(oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8104S) + 64S)) Then

                            dCorrectedDate = oItem.Fields(oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8104S) + 64S)
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                            oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8104S) + 64S
                            ' These bounds apply to the value as returned by Fields, without the
                            ' ToUniversalTime step the other branches use.
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, dCorrectedDate)
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                            oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8104S) + 64S
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, dCorrectedDate)

                        Else

                            ' A RES_NOT whose child SetKind makes a RES_EXIST matches candidates
                            ' that lack the property entirely. A task with no such date therefore
                            ' pairs only with tasks that also lack it.
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_NOT)
                            oFilterNode4 = oFilterNode3.SetKind(Redemption.RestrictionKind.RES_EXIST)
                            oFilterNode4.ulPropTag = oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8104S) + 64S

                        End If

                        ' The second date property follows the same rule: a window when it has a
                        ' value, absence otherwise.
                        If Len(oItem.Fields(oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8105S) + 64S)) Then
                            dCorrectedDate = oItem.Fields(oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8105S) + 64S)
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                            oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8105S) + 64S
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, dCorrectedDate)
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                            oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                            oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8105S) + 64S
                            oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, dCorrectedDate)
                        Else
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_NOT)
                            oFilterNode4 = oFilterNode3.SetKind(Redemption.RestrictionKind.RES_EXIST)
                            oFilterNode4.ulPropTag = oItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8105S) + 64S
                        End If

                    Catch
                    End Try

                ' Document items are matched on subject, author and delivery time. Every other
                ' class is matched on subject alone.
                Case Else
                    ' InStr returns the 1-based position, or 0 when the text is absent.
                    ' "IPM.Document.Word" gives 1, read as True, and the text may appear anywhere
                    ' in the class.
                    If InStr(oItem.MessageClass, "IPM.Document") Then

                        oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)

                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                        oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE Or Redemption.ContentFuzzyLevel.FL_IGNORENONSPACE
                        oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                        oFilterNode3.lpProp = oItem.Subject

                        Try
                            ' The Author named property is identified by string name rather than
                            ' numeric ID. If the read throws, cuAuthor keeps the empty value set
                            ' earlier.
                            cuAuthor = oItem.Fields(oItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Author") + 30S)
                        Catch
                        End Try

                        ' When an author is present, candidates must carry the same author,
                        ' ignoring case. When it is absent, they must lack the Author property
                        ' altogether.
                        If Len(cuAuthor) Then
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode3.ulPropTag = oItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Author") + 30S
                            oFilterNode3.lpProp = cuAuthor

                        Else
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_NOT)
                            oFilterNode4 = oFilterNode3.SetKind(Redemption.RestrictionKind.RES_EXIST)
                            oFilterNode4.ulPropTag = oItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Author") + 30S
                        End If

                        ' Applies a one-second UTC window on delivery time taken from
                        ' ReceivedTime, as in the mail branch.
                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                        oFilterNode3.relop = Redemption.PropsRelop.RELOP_LE
                        oFilterNode3.ulPropTag = &HE060040 ' PR_MESSAGE_DELIVERY_TIME
                        oFilterNode3.lpProp = DateAdd(DateInterval.Second, 1, oItem.ReceivedTime.ToUniversalTime)

                        oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_PROPERTY)
                        oFilterNode3.relop = Redemption.PropsRelop.RELOP_GE
                        oFilterNode3.ulPropTag = &HE060040 ' PR_MESSAGE_DELIVERY_TIME
                        oFilterNode3.lpProp = DateAdd(DateInterval.Second, -1, oItem.ReceivedTime.ToUniversalTime)

                    Else

                        ' For all remaining classes, the subject alone is the key. Without a
                        ' subject, no filter is returned.
                        If Len(oItem.Subject) Then
                            oFilterNode2 = oFilterNode1.add(Redemption.RestrictionKind.RES_AND)
                            oFilterNode3 = oFilterNode2.add(Redemption.RestrictionKind.RES_CONTENT)
                            oFilterNode3.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                            oFilterNode3.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT ' PR_SUBJECT
                            oFilterNode3.lpProp = oItem.Subject
                        Else
                            Filter_Renamed = Nothing
                        End If
                    End If

            End Select

        Catch ex As Exception

            ' Errors from late-bound calls or Redemption are logged rather than raised.
            ' Filter_Renamed is not reset here, so the caller receives the filter with whatever
            ' nodes were added before the failure.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")

        End Try

    End Sub

End Class
