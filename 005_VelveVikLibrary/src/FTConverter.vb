' Converts Redemption folders to and from a text encoding of their path, and converts dates and
' decimal strings to and from fixed formats. FolderPathEncode walks from a folder up to its
' store's root. It builds "$/$Name$\$Type" segments, taking each type from ItemType_To_FolderType,
' and puts a database ID line in front. FolderPathDecode and GetLastFolderType parse that same
' layout back, so the markers "$\$", "$/$" and ":EndOfPath:" must match across all three.
' DateToStr and StrToDate share a yyyyMMddHHmmss layout.
Imports Redemption
Imports System.Text

Public Class FTConverter
	Private tFolder
#Region "Шифрование папок"
	Public Shared Function FolderPathEncode(ByVal tFolder As Redemption.RDOFolder, Optional ByVal pUniversalID As String = "") As String
		'за раз можно предать только один объект
		Try
			Dim sFolderPath As New StringBuilder
			Dim tF As Redemption.RDOFolder
			Dim tAncestorFolder As String

			' The store's IPM root is where the upward walk stops, and the root's own segment is
			' still written.
			tAncestorFolder = FTApplication.RDOSession.Stores.GetStoreFromID(tFolder.StoreID).IPMRootFolder.EntryID

			tF = tFolder

			Do
				' Inserting at position 0 puts the root first and the folder itself last.
				sFolderPath.Insert(0, "$/$" & tF.Name & "$\$" & ItemType_To_FolderType(tF.DefaultItemType).ToString)
				If tAncestorFolder = tF.EntryID Then Exit Do
				tF = tF.Parent
			Loop
			' Mid from position 4 removes the leading "$/$". The result is the ID, a newline, the
			' path, then the end marker.
			FolderPathEncode = FTApplication.Database.FolderID_GetCor(tFolder.EntryID, tFolder.StoreID, pUniversalID) & vbNewLine & Trim(Mid(sFolderPath.ToString, 4)) & ("$/$:EndOfPath:")

		Catch ex As Exception
			FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
			' Any failure is logged and gives an empty string, not an exception.
			FolderPathEncode = ""
		End Try
	End Function
#Region "Обработчик типов папок Аутлука и БД"

	''' <summary>
	''' Maps an RDO item type to the default-folder constant of the same kind. Unknown types give 0.
	''' </summary>
	Public Shared Function ItemType_To_FolderType(ByVal ItemType As Integer) As Integer
		Select Case ItemType
			Case Redemption.rdoItemType.olMailItem '// olMailItem
				ItemType_To_FolderType = Redemption.rdoDefaultFolders.olFolderInbox
			Case Redemption.rdoItemType.olAppointmentItem '// olAppointmentItem
				ItemType_To_FolderType = Redemption.rdoDefaultFolders.olFolderCalendar
			Case Redemption.rdoItemType.olContactItem '// olContactItem
				ItemType_To_FolderType = Redemption.rdoDefaultFolders.olFolderContacts
			Case Redemption.rdoItemType.olTaskItem '// olTaskItem
				ItemType_To_FolderType = Redemption.rdoDefaultFolders.olFolderTasks
			Case Redemption.rdoItemType.olJournalItem '// olJournalItem
				ItemType_To_FolderType = Redemption.rdoDefaultFolders.olFolderJournal
			Case Redemption.rdoItemType.olNoteItem '// olNoteItem
				ItemType_To_FolderType = Redemption.rdoDefaultFolders.olFolderNotes
			Case Else
				ItemType_To_FolderType = 0
		End Select
	End Function
#End Region 'Обработчик типов папок Аутлука и БД

	''' <summary>
	''' Reads the type of the last path segment, the digits between the final "$\$" and the end
	''' marker. For "...$\$10$/$:EndOfPath:" this gives 10. On any error it returns 0.
	''' </summary>
	Private Shared Function GetLastFolderType(ByVal tStr As String) As Short
		On Error GoTo L0
		Dim tPos1, tPos2 As Short
		tPos1 = InStr(tStr, "$/$:EndOfPath:")
		tPos2 = InStrRev(tStr, "$\$", tPos1) + 3
		GetLastFolderType = Convert.ToInt32(Mid(tStr, tPos2, tPos1 - tPos2))
L0:
	End Function

	Public Shared Function FolderPathDecode(ByVal tStr As String, ByVal folderID As Object) As String
		On Error GoTo L0
		Dim FolderPathPos As Short
		If tStr = "" Then Return ""
		' Under the ShareContacts title, only paths whose last folder type is 2 or 10 are decoded.
		' All others give "".
		If FTApplication.Title = "ShareContacts" AndAlso Not (GetLastFolderType(tStr) = 2) And Not (GetLastFolderType(tStr) = 10) Then Return ""
		' vbNewLine is two characters, so the path begins at this position + 3.
		FolderPathPos = InStr(tStr, vbNewLine) - 1
		folderID = Left(tStr, FolderPathPos)
		' The length ends just before ":EndOfPath:", so the trailing "$/$" stays in the result.
		FolderPathDecode = RTrim(Mid(tStr, FolderPathPos + 3, InStr(FolderPathPos + 3, tStr, ":EndOfPath:") - FolderPathPos - 3))
		Exit Function
L0:
		' Error check
		FTErrorLogger.Log(Err, Err.Description, "CConverter_FolderPathDecode", "tStr=" & tStr & "folderID=" & folderID)
		' Raises a new error after logging, so callers can tell it was already recorded.
		Err.Raise(vbObjectError + 999, , "Error was logged already")
	End Function

#End Region
	Public Shared Function DateToStr(ByVal d As Date) As String
		Dim tStr As String
		tStr = ""
		' The year is not zero-padded, so the fixed positions hold only for four-digit years. Each
		' later part is padded to two digits.
		tStr = tStr & Year(d)
		If Month(d) < 10 Then
			tStr = tStr & "0" & Month(d)
		Else
			tStr = tStr & Month(d)
		End If
		If DatePart(DateInterval.Day, d) < 10 Then
			tStr = tStr & "0" & DatePart(DateInterval.Day, d)
		Else
			tStr = tStr & DatePart(DateInterval.Day, d)
		End If
		If DatePart(DateInterval.Hour, d) < 10 Then
			tStr = tStr & "0" & DatePart(DateInterval.Hour, d)
		Else
			tStr = tStr & DatePart(DateInterval.Hour, d)
		End If
		If DatePart(DateInterval.Minute, d) < 10 Then
			tStr = tStr & "0" & DatePart(DateInterval.Minute, d)
		Else
			tStr = tStr & DatePart(DateInterval.Minute, d)
		End If
		If DatePart(DateInterval.Second, d) < 10 Then
			tStr = tStr & "0" & DatePart(DateInterval.Second, d)
		Else
			tStr = tStr & DatePart(DateInterval.Second, d)
		End If
		DateToStr = tStr
	End Function
	Public Shared Function StrToDate(ByVal tStr As String) As Date
		' Resume Next lets bad input skip the failing steps instead of throwing.
		On Error Resume Next
		Dim tDate1, tDate2 As Date
		Dim sDate As Double
		tDate1 = DateSerial(Convert.ToInt32(Left(tStr, 4)), Convert.ToInt32(Mid(tStr, 5, 2)), Convert.ToInt32(Mid(tStr, 7, 2)))
		sDate = tDate1.ToOADate
		tDate2 = TimeSerial(Convert.ToInt32(Mid(tStr, 9, 2)), Convert.ToInt32(Mid(tStr, 11, 2)), Convert.ToInt32(Mid(tStr, 13, 2)))
		' Adding the time's OLE Automation value, a day fraction, to the date's value joins the
		' two.
		tDate1 = Date.FromOADate(sDate + tDate2.ToOADate)
		StrToDate = tDate1
	End Function
	Public Shared Function StrToCurrency(ByVal psStr As String) As Decimal
		Dim CurInt As Short
		Dim CurFract As Short
		Dim tPos As Short
		Dim tStr As String
		Dim sResult As Double
		tPos = InStr(psStr, ".")
		If tPos > 0 Then
			CurFract = Len(psStr) - tPos
			If CurFract < 4 Then
				' Pads with zeros up to four decimals, e.g. "12.5" gets three zeros and becomes
				' "12.5000".
				For CurInt = 4 To CurFract + 1 Step -1
					psStr &= "0"
				Next CurInt
			End If
		Else
			tPos = InStr(psStr, ",")
			' Comma input is padded to four decimals as well.
			If tPos <= 0 Then
				psStr &= ".0000"
			ElseIf Len(psStr) - tPos < 4 Then
				psStr &= StrDup(4 - (Len(psStr) - tPos), "0"c)
			End If
		End If

		' Drops the separator, which sits five characters from the end: "12.5000" becomes
		' "125000", and dividing by 10000 gives 12.5.
		tStr = Left(psStr, Len(psStr) - 5) + Right(psStr, 4)
		sResult = CDbl(tStr)
		sResult = sResult / 10000
		' Clamps the value to ±922337203685477 before converting it to Decimal.
		If sResult > 922337203685477.0# Then
			sResult = 922337203685477.0#
		ElseIf sResult < -922337203685477.0# Then
			sResult = -922337203685477.0#
		End If
		StrToCurrency = CDec(sResult)
	End Function
End Class
