' Copies phone and fax numbers from one Redemption contact item into another, as part of a partial
' class that handles duplicate contacts. MergePhones walks the old item's number fields in a fixed
' order. For each non-empty field whose value GetNumber does not match on the base item, it writes
' the value into the matching base field or, if that is taken, into the first empty fallback
' field. Each move and each conflict goes through LogMerge. The first field with no free slot ends
' the walk with False. The base item is edited in place, and no save call is made here.
Imports JaldaRel.Licensing.Wrapper
Imports JaldaRel.Utils
Imports JaldaRel.Utils.Objects
Imports Microsoft.Win32
Imports Redemption
Imports System.Data.SqlClient

Partial Public Class FTLib4Dups

#Region " Merge"


       ''' <summary>
       ''' Returns True only if every non-empty number on oOldItem is either already present on
       ''' oBaseItem or has been given an empty slot there. oBaseItem is the one written to;
       ''' oOldItem is only read. Blocks run top to bottom, and each sees the writes made by the
       ''' blocks before it. The fallback slots are shared, so order changes the outcome. For
       ''' example, a base item with Business "X" and empty Business2, merged with an old item whose
       ''' Business and Business2 are both "Y", gets Business2 = "Y" from the Business block. The
       ''' Business2 block then finds "Y" already in base Business2 and skips it.
       ''' </summary>
       Private Function MergePhones(ByVal oOldItem As RDOContactItem, ByVal oBaseItem As RDOContactItem) As Boolean
           ' Any exception raised by a property read, a property write, GetNumber or LogMerge
           ' lands in the Catch below, which also turns it into False.
           Try
               ' Len returns 0 for an empty or Nothing string, and a non-zero Integer converts to
               ' True, so this test means "the old item has something in this field". The same
               ' test opens every block below.
               If Len(oOldItem.AssistantTelephoneNumber) Then
                   ' The old value counts as already known if GetNumber gives the same result for
                   ' it as for base Assistant or base Other. It is compared with both because an
                   ' earlier merge may have parked an assistant number in Other. VB's And does not
                   ' short-circuit, so every GetNumber call in the condition runs. The same holds
                   ' for all the longer conditions below.
                   If GetNumber(oBaseItem.AssistantTelephoneNumber, 0) <> GetNumber(oOldItem.AssistantTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.AssistantTelephoneNumber, 0) Then
                       ' Fills the same-named field first, and uses OtherTelephoneNumber only when
                       ' that one is taken.
                       If Len(oBaseItem.AssistantTelephoneNumber) = 0 Then
                           oBaseItem.AssistantTelephoneNumber = oOldItem.AssistantTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged AssistantTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           ' OtherTelephoneNumber is the shared overflow slot for most phone kinds
                           ' in this method. Once a block fills it here, later blocks that fall
                           ' back to it find it taken and report a conflict.
                           oBaseItem.OtherTelephoneNumber = oOldItem.AssistantTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged AssistantTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           ' Both slots hold numbers that differ from the old one, so the old
                           ' value has no place to go. The walk stops, but any writes already made
                           ' to oBaseItem by earlier blocks stay on it.
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Assistant phone")
                           Return False
                       End If
                   End If
               End If

               ' Business numbers have two same-kind slots plus Other, so the duplicate test below
               ' checks all three places where an earlier merge could have put the value.
               If Len(oOldItem.BusinessTelephoneNumber) Then
                   ' Example: base Business "X", Business2 "Y", Other empty, and old Business "Z"
                   ' that GetNumber matches to none of them. The condition is True, and the
                   ' cascade below ends in the Other branch.
                   If GetNumber(oBaseItem.BusinessTelephoneNumber, 0) <> GetNumber(oOldItem.BusinessTelephoneNumber, 0) And GetNumber(oBaseItem.Business2TelephoneNumber, 0) <> GetNumber(oOldItem.BusinessTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.BusinessTelephoneNumber, 0) Then
                       If Len(oBaseItem.BusinessTelephoneNumber) = 0 Then
                           oBaseItem.BusinessTelephoneNumber = oOldItem.BusinessTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged BusinessTelephoneNumber")
                       ElseIf Len(oBaseItem.Business2TelephoneNumber) = 0 Then
                           ' Reached only when base Business is taken, so the old business number
                           ' becomes the base item's second business number.
                           oBaseItem.Business2TelephoneNumber = oOldItem.BusinessTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged BusinessTelephoneNumber -> Business2TelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.BusinessTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged BusinessTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           ' All three slots are filled with different numbers, so the walk ends
                           ' with False here. The blocks for the fields listed after Business are
                           ' not checked.
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Business phone")
                           Return False
                       End If
                   End If
               End If

               ' Mirrors the Business block with the first two slots swapped. The old Business2
               ' value tries base Business2, then base Business, then Other.
               If Len(oOldItem.Business2TelephoneNumber) Then
                   ' The Business block has already run by now, so a value it moved into base
                   ' Business2 or Other is seen here and counts as a match rather than a conflict.
                   If GetNumber(oBaseItem.Business2TelephoneNumber, 0) <> GetNumber(oOldItem.Business2TelephoneNumber, 0) And GetNumber(oBaseItem.BusinessTelephoneNumber, 0) <> GetNumber(oOldItem.Business2TelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.Business2TelephoneNumber, 0) Then
                       If Len(oBaseItem.Business2TelephoneNumber) = 0 Then
                           oBaseItem.Business2TelephoneNumber = oOldItem.Business2TelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Business2TelephoneNumber")
                       ElseIf Len(oBaseItem.BusinessTelephoneNumber) = 0 Then
                           oBaseItem.BusinessTelephoneNumber = oOldItem.Business2TelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Business2TelephoneNumber -> BusinessTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.Business2TelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Business2TelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Business2 phone")
                           Return False
                       End If
                   End If
               End If

               ' Fax numbers fall back to OtherFaxNumber, not OtherTelephoneNumber, so phone and
               ' fax overflow never compete for the same slot.
               If Len(oOldItem.BusinessFaxNumber) Then
                   If GetNumber(oBaseItem.BusinessFaxNumber, 0) <> GetNumber(oOldItem.BusinessFaxNumber, 0) And GetNumber(oBaseItem.OtherFaxNumber, 0) <> GetNumber(oOldItem.BusinessFaxNumber, 0) Then
                       If Len(oBaseItem.BusinessFaxNumber) = 0 Then
                           oBaseItem.BusinessFaxNumber = oOldItem.BusinessFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged BusinessFaxNumber")
                       ElseIf Len(oBaseItem.OtherFaxNumber) = 0 Then
                           oBaseItem.OtherFaxNumber = oOldItem.BusinessFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged BusinessFaxNumber -> OtherFaxNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Business fax phone")
                           Return False
                       End If
                   End If
               End If

               ' Callback, Car, CompanyMain, ISDN, Pager, Radio, Telex and TTY/TDD all follow the
               ' same two-slot pattern: their own field, then OtherTelephoneNumber. Whichever of
               ' them runs first claims Other if its own field is taken.
               If Len(oOldItem.CallbackTelephoneNumber) Then
                   If GetNumber(oBaseItem.CallbackTelephoneNumber, 0) <> GetNumber(oOldItem.CallbackTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.CallbackTelephoneNumber, 0) Then
                       If Len(oBaseItem.CallbackTelephoneNumber) = 0 Then
                           oBaseItem.CallbackTelephoneNumber = oOldItem.CallbackTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged CallbackTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.CallbackTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged CallbackTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Callback phone")
                           Return False
                       End If
                   End If
               End If

               ' Example: the Assistant block has already put "B" in base Other, and base Car
               ' holds "C1". An old Car "C2" that GetNumber does not match to either one hits the
               ' conflict branch.
               If Len(oOldItem.CarTelephoneNumber) Then
                   If GetNumber(oBaseItem.CarTelephoneNumber, 0) <> GetNumber(oOldItem.CarTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.CarTelephoneNumber, 0) Then
                       If Len(oBaseItem.CarTelephoneNumber) = 0 Then
                           oBaseItem.CarTelephoneNumber = oOldItem.CarTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged CarTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.CarTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged CarTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Car phone")
                           Return False
                       End If
                   End If
               End If

               ' Only base CompanyMain and base Other are checked for a match, so a company number
               ' that sits in a business slot on the base item is still treated as new.
               If Len(oOldItem.CompanyMainTelephoneNumber) Then
                   If GetNumber(oBaseItem.CompanyMainTelephoneNumber, 0) <> GetNumber(oOldItem.CompanyMainTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.CompanyMainTelephoneNumber, 0) Then
                       If Len(oBaseItem.CompanyMainTelephoneNumber) = 0 Then
                           oBaseItem.CompanyMainTelephoneNumber = oOldItem.CompanyMainTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged CompanyMainTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.CompanyMainTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged CompanyMainTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Company phone")
                           Return False
                       End If
                   End If
               End If

               ' Home numbers have two same-kind slots plus Other, like the Business pair above.
               If Len(oOldItem.HomeTelephoneNumber) Then
                   If GetNumber(oBaseItem.HomeTelephoneNumber, 0) <> GetNumber(oOldItem.HomeTelephoneNumber, 0) And GetNumber(oBaseItem.Home2TelephoneNumber, 0) <> GetNumber(oOldItem.HomeTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.HomeTelephoneNumber, 0) Then
                       If Len(oBaseItem.HomeTelephoneNumber) = 0 Then
                           oBaseItem.HomeTelephoneNumber = oOldItem.HomeTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged HomeTelephoneNumber")
                       ElseIf Len(oBaseItem.Home2TelephoneNumber) = 0 Then
                           oBaseItem.Home2TelephoneNumber = oOldItem.HomeTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged HomeTelephoneNumber -> Home2TelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.HomeTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged HomeTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Home phone")
                           Return False
                       End If
                   End If
               End If

               ' Mirrors the Home block with the first two slots swapped. The value tries base
               ' Home2, then base Home, then Other.
               If Len(oOldItem.Home2TelephoneNumber) Then
                   If GetNumber(oBaseItem.Home2TelephoneNumber, 0) <> GetNumber(oOldItem.Home2TelephoneNumber, 0) And GetNumber(oBaseItem.HomeTelephoneNumber, 0) <> GetNumber(oOldItem.Home2TelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.Home2TelephoneNumber, 0) Then
                       If Len(oBaseItem.Home2TelephoneNumber) = 0 Then
                           oBaseItem.Home2TelephoneNumber = oOldItem.Home2TelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Home2TelephoneNumber")
                       ElseIf Len(oBaseItem.HomeTelephoneNumber) = 0 Then
                           oBaseItem.HomeTelephoneNumber = oOldItem.Home2TelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Home2TelephoneNumber -> HomeTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.Home2TelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged Home2TelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Home2 phone")
                           Return False
                       End If
                   End If
               End If

               ' The fallback is OtherFaxNumber, which the Business fax block may already have
               ' filled during this call.
               If Len(oOldItem.HomeFaxNumber) Then
                   If GetNumber(oBaseItem.HomeFaxNumber, 0) <> GetNumber(oOldItem.HomeFaxNumber, 0) And GetNumber(oBaseItem.OtherFaxNumber, 0) <> GetNumber(oOldItem.HomeFaxNumber, 0) Then
                       If Len(oBaseItem.HomeFaxNumber) = 0 Then
                           oBaseItem.HomeFaxNumber = oOldItem.HomeFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged HomeFaxNumber")
                       ElseIf Len(oBaseItem.OtherFaxNumber) = 0 Then
                           oBaseItem.OtherFaxNumber = oOldItem.HomeFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged HomeFaxNumber -> OtherFaxNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Home fax phone")
                           Return False
                       End If
                   End If
               End If

               ' Same two-slot rule as Callback: its own field, then the shared
               ' OtherTelephoneNumber.
               If Len(oOldItem.ISDNNumber) Then
                   If GetNumber(oBaseItem.ISDNNumber, 0) <> GetNumber(oOldItem.ISDNNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.ISDNNumber, 0) Then
                       If Len(oBaseItem.ISDNNumber) = 0 Then
                           oBaseItem.ISDNNumber = oOldItem.ISDNNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged ISDNNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.ISDNNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged ISDNNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on ISDN phone")
                           Return False
                       End If
                   End If
               End If

               ' Mobile also checks base Primary, and falls back to it before Other.
               If Len(oOldItem.MobileTelephoneNumber) Then
                   If GetNumber(oBaseItem.MobileTelephoneNumber, 0) <> GetNumber(oOldItem.MobileTelephoneNumber, 0) And GetNumber(oBaseItem.PrimaryTelephoneNumber, 0) <> GetNumber(oOldItem.MobileTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.MobileTelephoneNumber, 0) Then
                       If Len(oBaseItem.MobileTelephoneNumber) = 0 Then
                           oBaseItem.MobileTelephoneNumber = oOldItem.MobileTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged MobileTelephoneNumber")
                       ElseIf Len(oBaseItem.PrimaryTelephoneNumber) = 0 Then
                           ' An old mobile number parked in base Primary here is seen by the
                           ' Primary block further down. An old Primary with the same GetNumber
                           ' result is then treated as already present.
                           oBaseItem.PrimaryTelephoneNumber = oOldItem.MobileTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged MobileTelephoneNumber -> PrimaryTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.MobileTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged MobileTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Mobile phone")
                           Return False
                       End If
                   End If
               End If

               ' The reverse of the fax blocks above. OtherFaxNumber tries its own slot, then
               ' BusinessFax, then HomeFax. The Business and Home fax blocks ran earlier in this
               ' call and may have filled any of these slots.
               If Len(oOldItem.OtherFaxNumber) Then
                   ' Every slot the old value could go to is checked, so a fax number already
                   ' moved into one of them by an earlier block is not copied a second time.
                   If GetNumber(oBaseItem.OtherFaxNumber, 0) <> GetNumber(oOldItem.OtherFaxNumber, 0) And GetNumber(oBaseItem.BusinessFaxNumber, 0) <> GetNumber(oOldItem.OtherFaxNumber, 0) And GetNumber(oBaseItem.HomeFaxNumber, 0) <> GetNumber(oOldItem.OtherFaxNumber, 0) Then
                       If Len(oBaseItem.OtherFaxNumber) = 0 Then
                           oBaseItem.OtherFaxNumber = oOldItem.OtherFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged OtherFaxNumber")
                       ElseIf Len(oBaseItem.BusinessFaxNumber) = 0 Then
                           oBaseItem.BusinessFaxNumber = oOldItem.OtherFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged OtherFaxNumber -> BusinessFaxNumber")
                       ElseIf Len(oBaseItem.HomeFaxNumber) = 0 Then
                           oBaseItem.HomeFaxNumber = oOldItem.OtherFaxNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged OtherFaxNumber -> HomeFaxNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Other fax phone")
                           Return False
                       End If
                   End If
               End If

               ' Other has no fallback of its own. The only match it looks for is base
               ' OtherTelephoneNumber, which earlier blocks in this method may already have filled
               ' with another kind of number.
               If Len(oOldItem.OtherTelephoneNumber) Then
                   ' A value held in some named base field, such as Business, is not checked here,
                   ' so it is still treated as new if base Other differs.
                   If GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.OtherTelephoneNumber, 0) Then
                       If Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.OtherTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged OtherTelephoneNumber")
                       Else
                           ' Base Other is taken, whether by the base item itself or by an earlier
                           ' overflow in this call, and it holds a different number.
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Other phone")
                           Return False
                       End If
                   End If
               End If

               ' Same two-slot rule as Callback: its own field, then the shared
               ' OtherTelephoneNumber.
               If Len(oOldItem.PagerNumber) Then
                   If GetNumber(oBaseItem.PagerNumber, 0) <> GetNumber(oOldItem.PagerNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.PagerNumber, 0) Then
                       If Len(oBaseItem.PagerNumber) = 0 Then
                           oBaseItem.PagerNumber = oOldItem.PagerNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PagerNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.PagerNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PagerNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Pager phone")
                           Return False
                       End If
                   End If
               End If

               ' Primary has the widest fallback chain: Primary, Business, Business2, Home, Home2,
               ' then Other. It runs after those blocks, so it only gets slots they left empty.
               If Len(oOldItem.PrimaryTelephoneNumber) Then
                   ' The value counts as present if GetNumber matches it to any of the six
                   ' candidate slots. This also catches a copy placed there earlier in this call,
                   ' such as a mobile number moved into base Primary.
                   If GetNumber(oBaseItem.PrimaryTelephoneNumber, 0) <> GetNumber(oOldItem.PrimaryTelephoneNumber, 0) And GetNumber(oBaseItem.BusinessTelephoneNumber, 0) <> GetNumber(oOldItem.PrimaryTelephoneNumber, 0) And GetNumber(oBaseItem.Business2TelephoneNumber, 0) <> GetNumber(oOldItem.PrimaryTelephoneNumber, 0) And GetNumber(oBaseItem.HomeTelephoneNumber, 0) <> GetNumber(oOldItem.PrimaryTelephoneNumber, 0) And GetNumber(oBaseItem.Home2TelephoneNumber, 0) <> GetNumber(oOldItem.PrimaryTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.PrimaryTelephoneNumber, 0) Then
                       If Len(oBaseItem.PrimaryTelephoneNumber) = 0 Then
                           oBaseItem.PrimaryTelephoneNumber = oOldItem.PrimaryTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PrimaryTelephoneNumber")
                       ElseIf Len(oBaseItem.BusinessTelephoneNumber) = 0 Then
                           ' Example: base Primary "Q" differs from old Primary "P", and base
                           ' Business is empty, so "P" goes into base Business. If base Business
                           ' were also set, Business2, Home, Home2 and Other would be tried in
                           ' that order.
                           oBaseItem.BusinessTelephoneNumber = oOldItem.PrimaryTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PrimaryTelephoneNumber -> BusinessTelephoneNumber")
                       ElseIf Len(oBaseItem.Business2TelephoneNumber) = 0 Then
                           oBaseItem.Business2TelephoneNumber = oOldItem.PrimaryTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PrimaryTelephoneNumber -> Business2TelephoneNumber")
                       ElseIf Len(oBaseItem.HomeTelephoneNumber) = 0 Then
                           oBaseItem.HomeTelephoneNumber = oOldItem.PrimaryTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PrimaryTelephoneNumber -> HomeTelephoneNumber")
                       ElseIf Len(oBaseItem.Home2TelephoneNumber) = 0 Then
                           oBaseItem.Home2TelephoneNumber = oOldItem.PrimaryTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PrimaryTelephoneNumber -> Home2TelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.PrimaryTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged PrimaryTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Primary phone")
                           Return False
                       End If
                   End If
               End If

               ' Same two-slot rule as Callback: its own field, then the shared
               ' OtherTelephoneNumber.
               If Len(oOldItem.RadioTelephoneNumber) Then
                   If GetNumber(oBaseItem.RadioTelephoneNumber, 0) <> GetNumber(oOldItem.RadioTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.RadioTelephoneNumber, 0) Then
                       If Len(oBaseItem.RadioTelephoneNumber) = 0 Then
                           oBaseItem.RadioTelephoneNumber = oOldItem.RadioTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged RadioTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.RadioTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged RadioTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Radio phone")
                           Return False
                       End If
                   End If
               End If

               ' Same two-slot rule as Callback: its own field, then the shared
               ' OtherTelephoneNumber.
               If Len(oOldItem.TelexNumber) Then
                   If GetNumber(oBaseItem.TelexNumber, 0) <> GetNumber(oOldItem.TelexNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.TelexNumber, 0) Then
                       If Len(oBaseItem.TelexNumber) = 0 Then
                           oBaseItem.TelexNumber = oOldItem.TelexNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged TelexNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.TelexNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged TelexNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on Telex phone")
                           Return False
                       End If
                   End If
               End If

               ' Last block in the walk. It falls back to Other only if none of the earlier blocks
               ' used Other.
               If Len(oOldItem.TTYTDDTelephoneNumber) Then
                   If GetNumber(oBaseItem.TTYTDDTelephoneNumber, 0) <> GetNumber(oOldItem.TTYTDDTelephoneNumber, 0) And GetNumber(oBaseItem.OtherTelephoneNumber, 0) <> GetNumber(oOldItem.TTYTDDTelephoneNumber, 0) Then
                       If Len(oBaseItem.TTYTDDTelephoneNumber) = 0 Then
                           oBaseItem.TTYTDDTelephoneNumber = oOldItem.TTYTDDTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged TTYTDDTelephoneNumber")
                       ElseIf Len(oBaseItem.OtherTelephoneNumber) = 0 Then
                           oBaseItem.OtherTelephoneNumber = oOldItem.TTYTDDTelephoneNumber
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Merged TTYTDDTelephoneNumber -> OtherTelephoneNumber")
                       Else
                           LogMerge(oBaseItem, oOldItem, FTApplication.DebugMode, "Conflict on TTY/TDD phone")
                           Return False
                       End If
                   End If
               End If

               ' Reached only when no block hit a conflict. Every non-empty old number was either
               ' already present or has been copied into the base item.
               Return True
           Catch ex As Exception
               ' The error is logged with Nothing as the first argument and an empty final
               ' argument. The method then reports failure the same way as a conflict. Writes made
               ' to oBaseItem before the exception are not undone.
               FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
               Return False
           End Try
       End Function

#End Region

   End Class
