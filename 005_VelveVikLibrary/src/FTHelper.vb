' Gathers shared helpers for sharing mail-store folders: KERNEL32 calls for the list separator and
' file times, file copy, rename and log trimming, folder lookup and classification through a
' Redemption RDO session, and the steps that stop or copy a folder's sharing. The sharing routines
' work as a chain. Unsubscribe and ApplyDeletionForAllSubFolders build a removal notice with
' CreateRemovedMail, delete the folder's GeneralINFO and Recipients rows in the SQLite database,
' and drop the folder and its items from the shareLite3 session. MakeCopy copies one folder's
' GeneralINFO values and recipients onto another, then resends the copy or its recipient list.
' Apart from one re-entrancy flag, all state is read from FTApplication, so every member is
' Shared. Option Strict Off lets the late-bound calls on Object items and the implicit
' Double-to-Integer conversions below compile.
Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>
''' Holds only Shared members, so it is used like a module and never needs an instance.
''' </summary>
Friend Class FTHelper

    Private Shared txtOldExtension As String
    ''' <summary>
    ''' Re-entrancy guard for RemoveItemsFromShareLite: it is set on entry and cleared on each exit
    ''' path of that sub, so a nested call made while DoEvents pumps messages returns at once.
    ''' </summary>
    Private Shared bDeletingItems As Boolean
    ''' <summary>
    ''' Character count of the inline file-name buffer in WIN32_FIND_DATA, matching the Win32
    ''' path-length limit.
    ''' </summary>
    Public Const MAX_PATH As Short = 260

    ''' <summary>
    ''' Locale-information type code that GetLocaleInfo maps to the list separator, the character
    ''' placed between list items, such as ',' or ';'.
    ''' </summary>
    Private Const LOCALE_SLIST As Short = 12
    '// Get List Separator
    ''' <summary>
    ''' Gets the OS list separator from the regional settings
    ''' </summary>
    ''' <returns>The OS list separator if it is possible to get it, otherwise is a ";"</returns>
    Public Shared Function GetListSep() As String
        ' The first GetLocaleInfo call passes a zero buffer length. This makes the API return the
        ' character count it needs, including the terminating null, instead of writing any data.
        Dim vBufferLen As Integer
        Dim vBuffer As String = ""
        Dim vLCID As Short
        Dim vStrLen As Short

        On Error GoTo ErrorHandler

        '// Get the thread's locale id, then list separator.
        vLCID = GetThreadLocale()
        vStrLen = GetLocaleInfo(vLCID, LOCALE_SLIST, vBuffer, vBufferLen)

        ' A zero count means the size query failed, so the default separator is returned without a
        ' second call.
        If vStrLen = 0 Then Return ";"

        vBufferLen = vStrLen

        ' Space() allocates a writable ANSI buffer of exactly the reported size, and the ByVal
        ' String parameter lets the API fill it in place. For example, a count of 2 holds ',' plus
        ' the null.
        vBuffer = Space(vBufferLen)
        vStrLen = GetLocaleInfo(vLCID, LOCALE_SLIST, vBuffer, vBufferLen)

        '// Copy n-1 bytes, drop the null terminator
        GetListSep = Left(vBuffer, vBufferLen - 1)

        '// Check to ensure we have a string of some sort.
        '// If not (perhaps the api doesn't exist), return a semicolon.
        If Len(GetListSep) = 0 Then
            GetListSep = ";"
        End If
        Exit Function
' Any runtime error in the API calls lands here, so callers still get a non-empty separator.
ErrorHandler:
        GetListSep = ";"
        FTErrorLogger.Log(Err, Err.Description, "mSystem_GetDecimalSep()", "Line = " & Erl())
    End Function

    ''' <summary>
    ''' Sequential layout that mirrors the Win32 find-data record. The two names are marshaled
    ''' inline as fixed arrays of MAX_PATH and 14 characters, so the field order and sizes must not
    ''' change.
    ''' </summary>
    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        <VBFixedString(MAX_PATH), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Public cFileName As String
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=14)> Public cAlternate As String
    End Structure

    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const OPEN_EXISTING As Short = 3
    ''' <summary>
    ''' A 64-bit count of 100-nanosecond intervals split into two 32-bit halves. dwHighDateTime
    ''' holds the upper half, so one unit there equals 2^32 intervals, about 429.5 seconds.
    ''' </summary>
    Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure
    ''' <summary>
    ''' Eight 16-bit fields in the order the API expects, matching the native SYSTEMTIME layout.
    ''' </summary>
    Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure
    ''' <summary>
    ''' Converts a SYSTEMTIME, which GetSystemTime fills in UTC, into FILETIME form. A nonzero
    ''' return means success.
    ''' </summary>
    Declare Function SystemTimeToFileTime Lib "KERNEL32" (ByRef lpSystemTime As SYSTEMTIME, ByRef lpFileTime As FILETIME) As Integer
    Declare Sub GetSystemTime Lib "KERNEL32" (ByRef lpSystemTime As SYSTEMTIME)
    ''' <summary>
    ''' ANSI entry point. With cchData 0 it returns the size it needs; otherwise it writes into
    ''' lpLCData and returns the number of characters written, including the null.
    ''' </summary>
    Private Declare Function GetLocaleInfo Lib "KERNEL32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
    Private Declare Function GetThreadLocale Lib "KERNEL32" () As Integer
    ''' <summary>
    ''' Returns a raw handle as an Integer, which the callers below pass to GetFileTime, SetFileTime
    ''' and finally CloseHandle.
    ''' </summary>
    Private Declare Function CreateFile Lib "KERNEL32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Private Declare Function SetFileTime Lib "KERNEL32" (ByVal hFile As Integer, ByRef lpCreationTime As FILETIME, ByRef lpLastAccessTime As FILETIME, ByRef lpLastWriteTime As FILETIME) As Integer
    Private Declare Function GetFileTime Lib "KERNEL32" (ByVal hFile As Integer, ByRef lpCreationTime As FILETIME, ByRef lpLastAccessTime As FILETIME, ByRef lpLastWriteTime As FILETIME) As Integer
    Declare Function CloseHandle Lib "KERNEL32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' Sets the file modified time to GMT or local time modified time
    ''' </summary>
    ''' <param name="Path">The full path file</param>
    ''' <param name="GMT">If <c>true</c> then the GMT will be applied otherwise the local time</param>
    Public Shared Sub SetFileModifiedTime(ByRef Path As String, ByRef GMT As Boolean)
        '========================================================================================================
        ' Subroutine Name: SetFileModifiedTime
        '
        '   Arguments: Path - The path of the file to be changed
        '              GMT  - If TRUE the modified time will become the GMT mod. time
        '                     If FALSE the modified time will become Local Time
        '========================================================================================================
        On Error GoTo ErrorHandler
        ' The handle is opened for writing with share mode 3, read plus write sharing, so other
        ' open readers don't block it. OPEN_EXISTING keeps a missing file from being created,
        ' although File.Exists has already filtered that case.
        Dim FileHandle As Integer
        Dim I As Integer
        'If Path exists

        If System.IO.File.Exists(Path) Then

            'Get file handle for the file
            FileHandle = CreateFile(Path, GENERIC_WRITE, 3, 0, OPEN_EXISTING, 0, 0)
            Dim tCreationTime As FILETIME, tLastAccessTime As FILETIME, tLastWriteTime As FILETIME

            ' All three stamps are read so that the creation and access times can be written back
            ' unchanged. Only tLastWriteTime is altered before SetFileTime.
            I = GetFileTime(FileHandle, tCreationTime, tLastAccessTime, tLastWriteTime)

            Dim dNow As Date = Now
            ' Now is local time, so ToLocalTime leaves it as it is and ToUniversalTime removes the
            ' offset. The difference is the current UTC offset, for example +2:00 in a zone two
            ' hours east of UTC.
            Dim tsDiff As TimeSpan = dNow.ToLocalTime - dNow.ToUniversalTime
            If GMT Then
                ' Only the whole-hour part, tsDiff.Hours, is used: it is divided by 420 and
                ' applied to the upper 32-bit half. With Option Strict Off, the Double result is
                ' rounded back into the Integer field. GMT subtracts the offset and local time
                ' adds it, and an offset such as +5:30 counts as 5.
                tLastWriteTime.dwHighDateTime -= tsDiff.Hours / 420
            Else
                tLastWriteTime.dwHighDateTime += tsDiff.Hours / 420

            End If

            ' Writes all three stamps back, of which only the last-write value differs from what
            ' was read.
            I = SetFileTime(FileHandle, tCreationTime, tLastAccessTime, tLastWriteTime)
            CloseHandle(FileHandle)
        End If
        Exit Sub
' Errors from any step are logged instead of thrown, so callers get no sign of failure.
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mSystem_SetFileModifiedTime()", " Line = " & Erl())

    End Sub

    Public Shared Sub SetFileModifiedTime_Now(ByRef Path As String)
        '========================================================================================================
        ' Subroutine Name: SetFileModifiedTime_Now
        '
        '   Arguments: Path - The path of the file to be changed
        '========================================================================================================
        On Error GoTo ErrorHandler
        ' Sets the last-write time of an existing file to the current moment and keeps the
        ' creation and last-access times as read.
        Dim FileHandle As Integer, SysTime As SYSTEMTIME
        Dim I As Integer
        'If Path exists

        If System.IO.File.Exists(Path) Then

            'Get file handle for the file
            FileHandle = CreateFile(Path, GENERIC_WRITE, 3, 0, OPEN_EXISTING, 0, 0)
            Dim tCreationTime As FILETIME, tLastAccessTime As FILETIME, tLastWriteTime As FILETIME
            I = GetFileTime(FileHandle, tCreationTime, tLastAccessTime, tLastWriteTime)
            ' GetSystemTime yields UTC, which is the form SetFileTime takes, so no offset
            ' adjustment is needed here, unlike in SetFileModifiedTime.
            GetSystemTime(SysTime)
            SystemTimeToFileTime(SysTime, tLastWriteTime)
            I = SetFileTime(FileHandle, tCreationTime, tLastAccessTime, tLastWriteTime)
            CloseHandle(FileHandle)
        End If
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mSystem_SetFileModifiedTime()", " Line = " & Erl())

    End Sub


    ''' <summary>
    ''' Copy a file to destination if the file exists, if the file already exists on destination it is deleted
    ''' </summary>
    ''' <param name="Source">The path of the file to be copied</param>
    ''' <param name="Destination">The path of the destination for the copy</param>
    Public Shared Sub CopyFile(ByVal Source As String, ByVal Destination As String)

        ' The source check comes first, so an existing destination is never deleted when there is
        ' nothing to copy. Deleting the destination before copying lets File.Copy run without its
        ' overwrite flag.
        Try
            'If the file doesn't exist then return
            If Not System.IO.File.Exists(Source) Then Return
            If System.IO.File.Exists(Destination) Then System.IO.File.Delete(Destination)

            System.IO.File.Copy(Source, Destination)
        Catch ex As Exception
            ' Failures are logged and swallowed. If the copy fails after the delete, the
            ' destination is left absent.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Renames a file from source to destination. It deletes the source file at the end
    ''' </summary>
    ''' <remarks>If the file doesn't exist then nothing is done and the method returns. If the destination file already exists then it deletes that file</remarks>
    Public Shared Sub RenameFile(ByVal Source As String, ByVal Destination As String)
        ' Works as a copy followed by a delete. If deleting the source fails, both files remain
        ' and the error is only logged.
        Try
            'If the file doesn't exist then return
            If Not System.IO.File.Exists(Source) Then Return
            If System.IO.File.Exists(Destination) Then System.IO.File.Delete(Destination)

            'Copy the file to the destination
            System.IO.File.Copy(Source, Destination)
            'Delete the source file
            System.IO.File.Delete(Source)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Shared Function IsInDeletedItems(ByVal folderID As String) As Boolean
        '========================================================================================================
        ' Function name: IsInDeleteItems
        '   Arguments: folderID
        '  Description: This function receives a folder ID and checks if the parent folder of this folder
        '               is in Deletes Items or not.
        '   Changelog: 15.12.2003 created
        '========================================================================================================
        On Error GoTo ErrorHandler

        ' Climbs one level per recursive call. It compares the parent's EntryID with the default
        ' Deleted Items folder's EntryID and, if they differ, recurses with the parent's EntryID.
        Dim oFolder As Redemption.RDOFolder = Nothing
        oFolder = FTApplication.RDOSession.GetFolderFromID(folderID)

        If oFolder.Parent.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems).EntryID Then
            Return True
        Else
            ' Since each call moves to the parent, a folder nested several levels under Deleted
            ' Items is also found. Any error on the way up, such as an ID that no longer resolves,
            ' ends in the handler and yields the default False.
            Return IsInDeletedItems(oFolder.Parent.EntryID)
        End If

ErrorHandler:
        oFolder = Nothing
        Exit Function

    End Function

    Public Shared Sub ApplyDeletionForAllSubFolders(ByVal sFolderID As String, _
                                                    ByVal bDeleteInfo As Boolean, _
                                                    ByRef tData As frmManagement.STRUCT_REMOVEDMAIL)
        '========================================================================================================
        'Description - Marks folders as deleted, based on frmManagement_lvHome_AfterLabelEdit code
        '
        '   Changelog: 4.03.2004   created
        '========================================================================================================
        On Error Resume Next

        ' Works on the direct children of the given folder only; grandchildren are not visited.
        Dim nNoSubFolders As Short, i As Short
        Dim oFolder As Redemption.RDOFolder = Nothing
        Dim tFolder As Redemption.RDOFolder = Nothing

        oFolder = FTApplication.RDOSession.GetFolderFromID(sFolderID) 'bug fix the user has no permissions to subfolder in inbox

        On Error GoTo ErrorHandler

        ' Resume Next around the lookup lets an inaccessible folder leave oFolder as Nothing,
        ' which is then treated as nothing to do.
        If oFolder Is Nothing Then Exit Sub

        ' The count is read once, and RDO folder collections are indexed from 1 here.
        nNoSubFolders = oFolder.Folders.Count
        For i = 1 To nNoSubFolders
            tFolder = oFolder.Folders.Item(i)
            ' With bDeleteInfo True, each child's sharing is removed entirely. With False, only
            ' the child's SubFolders flag is cleared in the database, and its own sharing data is
            ' left alone.
            If bDeleteInfo Then
                ' Shared items are removed while the sharing session still knows the folder,
                ' before the folder itself is dropped below.
                RemoveItemsFromShareLite(tFolder.EntryID)
                ' tData is ByRef, so after the loop the caller sees the last child's folderID and
                ' WasMail.
                tData.folderID = tFolder.EntryID
                ' CreateRemovedMail reads this folder's GeneralINFO row to build the body, so it
                ' has to run before the DELETE below removes that row. It sends only when it sets
                ' WasMail, so a subfolder without that row sends nothing.
                tData.WasMail = False
                CreateRemovedMail(tData)
                ' Both deletes reuse one command and its single @folderID parameter; only the
                ' command text changes.
                Using sqlCmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                    sqlCmd.Parameters.Add("@folderID", DbType.String).Value = tFolder.EntryID
                    sqlCmd.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                    sqlCmd.ExecuteNonQuery()
                    sqlCmd.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    sqlCmd.ExecuteNonQuery()
                End Using

                ' Removing a child that the sharing session doesn't hold may raise. Resume Next
                ' skips that, and the logging handler is restored for the next child.
                On Error Resume Next
                FTApplication.ShareLiteSession.Folders.Remove(tFolder.EntryID)
                On Error GoTo ErrorHandler
            Else
                ' Clears the SubFolders flag on the database record keyed by the child's EntryID
                ' and StoreID.
                FTApplication.Database.SetFlag(tFolder.EntryID, tFolder.StoreID, FTApplication.FolderFlag.SubFolders, False)
            End If
        Next i
        tFolder = Nothing
        oFolder = Nothing

        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mSystem_ApplyForAllSubFolders()", "Line = " & Erl())

    End Sub

    Public Shared Sub ShowForm(ByVal Form As Form)
        On Error GoTo ErrorHandler
        If Form Is Nothing Then Exit Sub
        ' A Nothing form is ignored. The window handle is narrowed to a 32-bit Integer before it
        ' is passed on.
        FTApplication.CurrentApplication.BringWindowOnTop(Form.Handle.ToInt32())
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mSystem_AltTab()", "Line = " & Erl())
    End Sub

    ''' <summary>
    ''' Returns a string representing the number of minutes or time if the minutes are = or > 60
    ''' </summary>
    Public Shared Function GetStringFromMinutes(ByRef minutes As Integer) As String
        ' Builds text such as '1 hour 40 minutes' recursively: the hour part is produced here, and
        ' the remainder below 60 is passed back in. Because minutes is ByRef, the caller's
        ' variable holds the leftover minutes afterwards.
        On Error GoTo ErrorHandler

        Dim sReturn As String = ""

        ' Zero gives an empty string. This also ends the recursion when the remainder is exactly
        ' 0, so 120 gives the hours text followed by a trailing space.
        If minutes = 0 Then Return ""

        If minutes = 1 Then
            sReturn = "1 " & FTApplication.GetLocalizedText("mSystem", "minute")
        ElseIf minutes < 60 Then
            sReturn = minutes & " " & FTApplication.GetLocalizedText("mSystem", "minutes")
        ElseIf minutes >= 60 Then
            Dim hours As Integer
            ' minutes / 60 is a Double that is rounded to the nearest Integer, with ties going to
            ' even, so hours can come out one too high. For example, 100/60 = 1.67 becomes 2, and
            ' 90/60 = 1.5 also becomes 2.
            hours = minutes / 60

            ' A negative remainder means the rounding went up, so one hour is taken back. 100
            ' minutes first gives 2 hours and -20, which is corrected to 1 hour and 40. 150 rounds
            ' to 2 with a remainder of 30 and needs no correction.
            If (minutes - (hours * 60)) >= 0 Then
                minutes = minutes - (hours * 60)
            Else
                hours = hours - 1
                minutes = minutes - (hours * 60)
            End If

            ' hours is at least 1 here, because minutes is at least 60.
            If hours = 1 Then
                sReturn = "1 " & FTApplication.GetLocalizedText("mSystem", "hour")
            ElseIf hours > 1 Then
                sReturn = hours & " " & FTApplication.GetLocalizedText("mSystem", "hours")
            End If

            ' The remainder is below 60, so the recursive call returns the minute text or an empty
            ' string.
            sReturn = sReturn & " " & GetStringFromMinutes(minutes)
        End If

        Return sReturn

' After logging, the function falls out and returns Nothing.
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mSystem_GetStringFromMinutes()", "Line = " & Erl())

    End Function

    Public Shared Function GetShortTimeString(ByVal timeNow As Date) As String
        On Error GoTo ErrorHandler
        ' 'hh' is the 12-hour hour with a leading zero, and 'tt' is the culture's AM/PM
        ' designator. Under a culture that has designators, 9:05 in the morning gives '09:05 AM'.
        Dim sTemp As String = timeNow.ToString("hh:mm tt")
        'fix for UI (remove the leading 0 if the AM, PM was given
        If Not (InStr(1, sTemp, "AM", CompareMethod.Text) <> 0 Or InStr(1, sTemp, "PM", CompareMethod.Text) <> 0) Then
            sTemp = timeNow.ToString("t")
        ElseIf Left(sTemp, 1) = "0" And Left(sTemp, 2) <> "0:" Then
            sTemp = Mid(sTemp, 2)
        End If
        Return sTemp
ErrorHandler:
        ' On error, the raw 12-hour format is returned after logging.
        Dim sReturn As String = timeNow.ToString("hh:mm tt")
        FTErrorLogger.Log(Err, Err.Description, "mSystem_GetShortTimeString()", "Line = " & Erl())
        Return sReturn
    End Function

    Public Shared Function Email_is_ours(ByRef eMail As String) As Boolean
        On Error GoTo ErrorHandler
        ' Case-insensitive comparison made by upper-casing both sides. An error is logged, and the
        ' default False is returned.
        Return UCase(eMail) = UCase(FTApplication.UserInfo.Email)
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mC4Obasic_Email_is_ours()", "Line = " & Erl())
        Exit Function
    End Function

    Public Shared Sub Delete_Item(ByRef tItem As Object)
        ' Deletes a non-mail item. When folder flag 7 is set for its folder, it then looks the
        ' item up again by EntryID and deletes whatever that lookup returns.
        Dim oItem As Object, tID As String, tFolderID As String
        '========================================================================================================
        ' Subroutine Name: DeleteItem
        '    Arguments: tItem - Object to be deleted
        '
        '  Description: Deleted the requested object and deleted the mail piece jaldaRel Folders processor
        '========================================================================================================
        On Error Resume Next

        ' IsItemClass matches mail by substring, so classes containing Mail, Post, Document or
        ' Note, including sticky notes, return here without being deleted. Under Resume Next, a
        ' failed property read just continues.
        If IsItemClass(tItem.MessageClass, Redemption.rdoItemType.olMailItem) Then Exit Sub
        ' The EntryID and parent folder ID are captured before Delete, so the lookup below can
        ' still run after the object has been deleted.
        tID = tItem.EntryID
        tFolderID = tItem.Parent.EntryID


        ' Only the Delete itself goes to the logging handler. The follow-up lookup runs under
        ' Resume Next, so a missing item there is silent.
        On Error GoTo ErrorHandler
        tItem.Delete()
        On Error Resume Next
        ' Flag 7 is read by its raw number; when it is set, the second lookup and delete run.
        If FTApplication.Database.GetFlag(tFolderID, 7) Then
            oItem = FTApplication.RDOSession.GetMessageFromID(tID)
            If Not oItem Is Nothing Then
                oItem.Delete()
            End If

            oItem = Nothing

        End If
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "FTHelper.Delete_Item", " Line = " & Erl())

    End Sub

    Public Shared Sub Delete_eMail(ByVal mail As Redemption.RDOMail)
        ' Tries the delete up to five times, and the first success leaves the loop.
        Try
            If mail Is Nothing Then Exit Sub


            For i As Integer = 1 To 5
                Try
                    ' In debug mode, a copy is first placed in the default Deleted Items folder.
                    ' The folder reference is released in Finally even if CopyTo throws.
                    If FTApplication.DebugMode Then
                        Dim oRDOFD As Redemption.RDOFolder = Nothing
                        Try
                            oRDOFD = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems)
                            mail.CopyTo(oRDOFD)
                        Finally
                            If oRDOFD IsNot Nothing Then FTHelper.ReleaseComObject(oRDOFD)
                        End Try
                    End If
                    ' If CopyTo or Delete throws, the Catch below pauses and pumps messages before
                    ' the next attempt.
                    mail.Delete()
                    Exit For
                Catch ex As Exception
                    Try
                        ' Two 50 ms sleeps surrounded by DoEvents give roughly 100 ms per retry
                        ' while the UI keeps responding. After the fifth failure, the loop ends
                        ' without logging the delete error.
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                        System.Windows.Forms.Application.DoEvents()
                    Catch ex2 As Exception
                        ' Only a failure in the waiting itself is logged, and it ends all retries.
                        FTErrorLogger.Log(Nothing, ex2.Message, ex2.StackTrace, "")
                        Exit Sub
                    End Try
                End Try
            Next
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Shared Sub SaveDebugInfo(ByVal pnStepValue As Object, Optional ByVal psSubName As String = "", Optional ByVal psNote As Object = Nothing)
        ' Does nothing unless DebugMode is on. Errors are ignored, so debug logging never
        ' interrupts the caller.
        On Error Resume Next
        If FTApplication.DebugMode Then
            Dim nFreeFileNumber As Short
            Dim sData As String

            nFreeFileNumber = FreeFile()
            ' Appends to debug.log in PersonalDir, which must therefore end with a backslash. The
            ' file is opened and closed on each call.
            FileOpen(nFreeFileNumber, FTApplication.PersonalDir & "debug.log", OpenMode.Append, OpenAccess.Default)

            ' With a sub name, a header line holding the timestamp and the name comes first; the
            ' step line always follows.
            If IsNothing(psSubName) Or psSubName = "" Then
                sData = ""
            Else
                sData = Now & "=========== Sub/Func " & psSubName & ":" & vbCrLf

            End If
            sData = sData & Now & "  Step=" & pnStepValue
            If Not IsNothing(psNote) Then
                ' psNote is an Object compared late-bound with an empty string. Both Nothing and
                ' an empty value leave the note out.
                If psNote <> "" Then sData = sData & "     Note=" & psNote
            End If
            PrintLine(nFreeFileNumber, sData)
            FileClose(nFreeFileNumber)
        End If
    End Sub
    Public Shared Function CreateGUID() As String
        ' Wraps the new GUID's 36-character hyphenated form in braces, giving a 38-character
        ' string.
        Dim sBuilder As New System.Text.StringBuilder()
        sBuilder.Append("{")
        sBuilder.Append(System.Guid.NewGuid().ToString())
        sBuilder.Append("}")
        Return sBuilder.ToString()
    End Function
    ''' <summary>
    ''' Values start at 1, so the default 0 matches neither case in TemporalFolderName and yields an
    ''' empty string.
    ''' </summary>
    Public Enum TempType
        ch_receiving = 1
        ch_Sending
    End Enum
    Public Shared Function TemporalFolderName(ByVal nFolderType As TempType) As String

        ' Makes sure PersonalDir\Temp and its Receiving and Sending subfolders exist, creating
        ' whichever is missing. It then returns the requested path relative to PersonalDir.
        Try
            Dim tPath As String

            ' When Temp itself is missing, all three folders are created parent first, since MkDir
            ' makes one level at a time.
            If Not System.IO.Directory.Exists(FTApplication.PersonalDir & "Temp\") Then
                tPath = FTApplication.PersonalDir & "Temp\"

                MkDir(tPath)
                tPath = FTApplication.PersonalDir & "Temp\Receiving\"
                MkDir(tPath)
                tPath = FTApplication.PersonalDir & "Temp\Sending\"
                MkDir(tPath)

            Else
                ' When Temp exists, each subfolder is checked on its own, so a subfolder removed
                ' from disk is recreated on the next call.
                If Not System.IO.Directory.Exists(FTApplication.PersonalDir & "Temp\Receiving\") Then
                    tPath = FTApplication.PersonalDir & "Temp\Receiving\"
                    MkDir(tPath)
                End If

                If Not System.IO.Directory.Exists(FTApplication.PersonalDir & "Temp\Sending\") Then
                    tPath = FTApplication.PersonalDir & "Temp\Sending\"
                    MkDir(tPath)
                End If

            End If

            Select Case nFolderType
                Case TempType.ch_receiving
                    Return "Temp\Receiving\"

                Case TempType.ch_Sending
                    Return "Temp\Sending\"

                ' An undefined type returns an empty string, as does any failure to create the
                ' folders.
                Case Else
                    Return ""
            End Select

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return ""

        End Try
    End Function
    Public Shared Sub Remove_from_StorageFiles(ByRef EntryID As String)
        '========================================================================================================
        ' Subroutine Name: Remove_from_StorageFiles
        '
        ' Arguments: EntryID - the GUID for which the processor needs to change the right
        '
        '========================================================================================================
        On Error GoTo ErrorHandler
        ' Deletes each storage file in the sharing session whose Recipients text begins with the
        ' given ID. InStr = 1 requires the match at the very start, and Binary comparison makes it
        ' case-sensitive.
        Dim oStorageFile As shareLite3.StorageFile
        Dim oStorageFiles As shareLite3.StorageFiles

        'Set up the storage file handles
        oStorageFiles = FTApplication.ShareLiteSession.StorageFiles
        For Each oStorageFile In oStorageFiles
            If InStr(oStorageFile.Recipients, EntryID, CompareMethod.Binary) = 1 Then oStorageFile.Delete()
        Next oStorageFile
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mC4basic_Remove_from_StorageFiles()", " Line = " & Erl())

    End Sub

    Public Shared Sub ReduceFile(ByRef flname As String)
        ' Trims a log to roughly its last 256000 bytes once it reaches 512000 bytes. The tail is
        ' written to a sibling file, which then takes the original's place.
        On Error GoTo ErrorHandler
        If Not System.IO.File.Exists(flname) Then
            Exit Sub
        End If

        ' The read-only attribute is cleared before the size check, so even a small file ends up
        ' writable; Kill below needs the large file writable.
        Dim oReadWrite As New FTReadWrite
        oReadWrite.sFileName = flname
        With oReadWrite
            If .IsFileReadOnly Then
                .SetFileReadWrite()
            End If
        End With
        oReadWrite = Nothing

        ' The temp name keeps all but the last 13 characters of flname and appends 'temp.log'. A
        ' name shorter than 13 characters makes Left receive a negative length, which raises and
        ' goes to the handler.
        Dim tmpFlname As String = Left(flname, Len(flname) - 13) & "temp.log"

        Dim flLen As Integer = FileLen(flname)
        ' Files under 512000 bytes are left as they are.
        If flLen < 512000 Then
            Exit Sub
        End If

        Dim nFile As Short = FreeFile()
        FileOpen(nFile, flname, OpenMode.Input, OpenAccess.Read)

        Dim nFile2 As Short = FreeFile()
        FileOpen(nFile2, tmpFlname, OpenMode.Output)

        ' File positions here are 1-based, so reading starts at byte flLen - 256000; for example,
        ' a 600000-byte file is read from byte 344000. That position can fall mid-line, so the
        ' first copied line may be partial.
        Seek(nFile, flLen - 256000)
        Do While Not EOF(nFile)
            Dim tLine As String = LineInput(nFile)
            PrintLine(nFile2, tLine)
        Loop

        ' Both files are closed before Kill, so the original is no longer open when it is deleted.
        FileClose(nFile2)

        FileClose(nFile)

        Kill(flname)
        ' RenameFile copies the temp file to the original name, which Kill has just freed, and
        ' then deletes the temp file.
        RenameFile(tmpFlname, flname)
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mC4Obasic_ReduceFile", " Line = " & Erl())
    End Sub

    Public Shared Function GetFolderName(ByVal EntryID As String, Optional ByVal StoreID As String = "") As String
        Dim sFolderName As String, tFolder As Object

        ' Resume Next makes a failed lookup or Name read leave sFolderName unassigned, so the
        ' caller gets Nothing instead of an error.
        On Error Resume Next

        ' An empty StoreID uses the single-argument lookup; otherwise the store is passed as well.
        If StoreID = "" Then
            tFolder = FTApplication.RDOSession.GetFolderFromID(EntryID)
        Else
            tFolder = FTApplication.RDOSession.GetFolderFromID(EntryID, StoreID)
        End If
        sFolderName = tFolder.Name
        tFolder = Nothing
        Return sFolderName
    End Function

    Public Shared Function OLFolderExists(ByVal EntryID As String, Optional ByVal StoreID As String = "") As Boolean
        Dim tFolder As Redemption.RDOFolder = Nothing
        ' A lookup failure is swallowed and leaves tFolder as Nothing.
        Try
            If StoreID = "" Then
                tFolder = FTApplication.RDOSession.GetFolderFromID(EntryID)
            Else
                tFolder = FTApplication.RDOSession.GetFolderFromID(EntryID, StoreID)
            End If
        Catch
        End Try
        If Not tFolder Is Nothing Then Return True
        ' This is not a pure check. When the folder no longer resolves, its GeneralINFO and
        ' Recipients rows are deleted in one transaction, and the function ends with the default
        ' False. A failure rolls both deletes back.
        Using transact As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction()
            Try
                Using sqlCommand As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                    sqlCommand.Parameters.Add("@folderID", DbType.String).Value = EntryID
                    sqlCommand.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    sqlCommand.ExecuteNonQuery()
                    sqlCommand.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                    sqlCommand.ExecuteNonQuery()
                End Using
                transact.Commit()
            Catch ex As Exception
                transact.Rollback()
                FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Releases a COM object. Objects that are not COM objects, such as managed replacements of
    ''' the COM libraries, are left to the garbage collector.
    ''' </summary>
    Public Shared Sub ReleaseComObject(ByVal comObject As Object)
        ' IsComObject guards the call, since Marshal.ReleaseComObject throws for objects that are
        ' not COM wrappers. The release lowers the wrapper's reference count.
        If System.Runtime.InteropServices.Marshal.IsComObject(comObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
    End Sub

    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal: it's becomes it''s. With bCut, the
    ''' apostrophes are removed instead, giving its.
    ''' </summary>
    Public Shared Function DoubleApostrophe(ByVal strText As String, Optional ByVal bCut As Boolean = False) As String
        If bCut Then
            Return Replace(strText, "'", "")
        Else
            Return Replace(strText, "'", "''")
        End If
    End Function

    Public Shared Function FolderShareable(ByVal v_sFolderId As String, ByVal v_sStoreId As String) As Boolean
        ' Decides from the folder name, the root name and the application title whether a folder
        ' may be shared. oFolder is released in Finally on every return path, including the early
        ' ones.
        Dim oFolder As Redemption.RDOFolder = Nothing
        Try
            Dim sFolderName As String, sRootFoldName As String
            Dim oStore As Redemption.RDOStore

            ' A failed lookup is swallowed and counts as not shareable.
            Try
                oFolder = FTApplication.RDOSession.GetFolderFromID(v_sFolderId, v_sStoreId)
            Catch
            End Try
            If oFolder Is Nothing Then Return False

            sFolderName = oFolder.Name
            sRootFoldName = oFolder.Store.IPMRootFolder.Name

            'Do not share "Team Folders" folder
            If sRootFoldName.CompareTo("Team Folders") = 0 Then Return False

            ' The store's top-level folder itself is never shared. Names are compared with
            ' String.CompareTo, which is case-sensitive and culture-aware.
            If sFolderName.CompareTo(sRootFoldName) = 0 Then Return False

            ' The remaining checks depend on FTApplication.Title. One title shares any other
            ' folder except Drafts, Deleted Items and Outbox. Two others share only contact
            ' folders or only calendar folders. Any other title shares nothing.
            Select Case FTApplication.Title
                Case "ShareO"
                    oStore = oFolder.Store
                    ' Special folders are recognized by name rather than by ID, so a folder with
                    ' the same name as the store's Drafts, Deleted Items or Outbox is excluded
                    ' too. Each lookup sits in its own Try, so a store lacking one of them still
                    ' gets the other checks.
                    Try
                        'Do not share drafts folder
                        If sFolderName.CompareTo(oStore.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts).Name) = 0 Then Return False
                    Catch

                    End Try
                    Try
                        'Do not share deleted items folder
                        If sFolderName.CompareTo(oStore.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems).Name) = 0 Then Return False
                    Catch

                    End Try

                    Try
                        'Do not share outbox folder
                        If sFolderName.CompareTo(oStore.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderOutbox).Name) = 0 Then Return False
                    Catch

                    End Try

                    Return True
                Case "ShareContacts"
                    Return oFolder.DefaultItemType = Redemption.rdoItemType.olContactItem

                Case "ShareCalendar"
                    Return oFolder.DefaultItemType = Redemption.rdoItemType.olAppointmentItem

                Case Else
                    Return False
            End Select
        Catch ex As System.Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        Finally
            If oFolder IsNot Nothing Then FTHelper.ReleaseComObject(oFolder)
        End Try
    End Function

    Public Shared Sub AskToFilter(ByRef r_objFolder As Redemption.RDOFolder, ByRef r_bResend As Boolean, ByRef r_iDefaultItemType As Short, _
                                  ByRef r_bFilterByModified As Boolean, ByRef r_dtChangedFrom As Date, _
                                  ByRef r_bFilterByStatus As Boolean, ByRef r_bCompleted As Boolean, ByRef r_bNotStarted As Boolean, ByRef r_bInProgress As Boolean, ByRef r_bDeferred As Boolean, _
                                  ByRef r_bOnlyFuture As Boolean, _
                                  ByRef r_bFilterBySenders As Boolean, ByRef r_colSenders As List(Of CRecipient), _
                                  ByRef r_bFilterByCategories As Boolean, ByRef r_bInclude As Boolean, ByRef r_colCategories As List(Of FTCategory), _
                                  ByRef r_bDoNotSendAtt As Boolean, _
                                  ByVal v_bFirstTime As Boolean, ByRef dtInFuture As Date, Optional ByVal bCancel As Boolean = True)
        ' Shows the filter dialog that fits the folder's default item type and copies the user's
        ' choices into the ByRef arguments. Only the arguments that dialog handles are written;
        ' the rest keep the caller's values. Item types without a case only set
        ' r_iDefaultItemType.
        On Error GoTo ErrorHandler
        r_iDefaultItemType = r_objFolder.DefaultItemType
        Select Case r_iDefaultItemType
            Case Redemption.rdoItemType.olMailItem
                Dim sSenderEmail As String, objRecipient As CRecipient, lviItem As Windows.Forms.ListViewItem, objSenders As List(Of CRecipient)
                ' txtEntryID and txtStoreID tell the dialog which folder it filters, and FirstSend
                ' passes v_bFirstTime through.
                Dim r_oFilter As New frmMailFilter
                r_oFilter.txtEntryID = r_objFolder.EntryID
                r_oFilter.txtStoreID = r_objFolder.StoreID
                r_oFilter.FirstSend = v_bFirstTime
                ' ShowDialog is retried every 100 ms, with DoEvents in between, until it returns
                ' without an error. Resume Next stays in force for the rest of the case, so errors
                ' while reading the results are skipped rather than logged. The other cases follow
                ' the same pattern.
                On Error Resume Next
                Do
                    r_oFilter.ShowDialog()
                    If Err.Number Then
                        System.Threading.Thread.Sleep(100)
                        System.Windows.Forms.Application.DoEvents()
                        Err.Clear()
                    Else
                        Exit Do
                    End If
                Loop
                r_bFilterByModified = r_oFilter.bFilterByModified
                r_dtChangedFrom = r_oFilter.dtChangedFrom
                r_bFilterBySenders = r_oFilter.bFilterBySenders
                With r_oFilter.lvSenders
                    ' Senders are copied only when sender filtering is on. Each ListView row's Tag
                    ' holds an e-mail address, and a fresh list replaces r_colSenders, so when the
                    ' filter is off the caller's list stays as it was.
                    If r_bFilterBySenders Then
                        objSenders = New List(Of CRecipient)
                        For Each lviItem In .Items
                            sSenderEmail = lviItem.Tag
                            objRecipient = New CRecipient
                            objRecipient.eMail = sSenderEmail
                            objSenders.Add(objRecipient)
                        Next
                        r_colSenders = objSenders
                        objSenders = Nothing
                        objRecipient = Nothing
                    End If
                End With
                r_bDoNotSendAtt = r_oFilter.bDoNotSendAtt
                r_bResend = r_oFilter.bResend
                ' The dialog's fields are read before Close, because the values live on the form.
                r_oFilter.Close()

            Case Redemption.rdoItemType.olAppointmentItem
                Dim r_oFilter As New frmCalendarFilter
                r_oFilter.txtEntryID = r_objFolder.EntryID
                r_oFilter.txtStoreID = r_objFolder.StoreID
                On Error Resume Next
                Do
                    ' The Cancel button is enabled or disabled from bCancel before each show
                    ' attempt; only the calendar and task dialogs take this argument.
                    r_oFilter.cmdCancel.Enabled = bCancel 'backporting ShareO v2.2
                    r_oFilter.ShowDialog()
                    If Err.Number Then
                        System.Threading.Thread.Sleep(100)
                        System.Windows.Forms.Application.DoEvents()
                        Err.Clear()
                    Else
                        Exit Do
                    End If
                Loop
                r_dtChangedFrom = r_oFilter.dtChangedFrom
                ' r_bOnlyFuture receives the inverse of the dialog's bOnlyFuture value.
                r_bOnlyFuture = Not r_oFilter.bOnlyFuture
                r_bResend = r_oFilter.bResend
                r_oFilter.Close()

            Case Redemption.rdoItemType.olContactItem
                Dim objCategory As FTCategory, lviItem As Windows.Forms.ListViewItem, objCategories As List(Of FTCategory)
                Dim r_oFilter As New frmContactsFilter
                r_oFilter.txtEntryID = r_objFolder.EntryID
                r_oFilter.txtStoreID = r_objFolder.StoreID
                On Error Resume Next
                Do
                    r_oFilter.ShowDialog()
                    If Err.Number Then
                        System.Threading.Thread.Sleep(100)
                        System.Windows.Forms.Application.DoEvents()
                        Err.Clear()
                    Else
                        Exit Do
                    End If
                Loop
                r_bFilterByModified = r_oFilter.bFilterByModified
                r_dtChangedFrom = r_oFilter.dtChangedFrom
                ' Categories are copied only when category filtering is on, one FTCategory per
                ' ListView row taken from its Text. r_bInclude then receives the dialog's include
                ' setting.
                r_bFilterByCategories = r_oFilter.bFilterByCategories
                With r_oFilter.lvCategories
                    If r_bFilterByCategories Then
                        objCategories = New List(Of FTCategory)
                        For Each lviItem In .Items
                            objCategory = New FTCategory
                            objCategory.Category = lviItem.Text
                            objCategories.Add(objCategory)
                        Next
                        r_colCategories = objCategories
                        objCategories = Nothing
                        objCategory = Nothing
                    End If
                End With
                r_bInclude = r_oFilter.bInclude
                r_bResend = r_oFilter.bResend
                r_oFilter.Close()

            Case Redemption.rdoItemType.olTaskItem
                Dim r_oFilter As New frmTasksFilter
                r_oFilter.txtEntryID = r_objFolder.EntryID
                r_oFilter.txtStoreID = r_objFolder.StoreID
                On Error Resume Next
                Do
                    r_oFilter.cmdCancel.Enabled = bCancel 'backporting ShareO v2.2
                    r_oFilter.ShowDialog()
                    If Err.Number Then
                        System.Threading.Thread.Sleep(100)
                        System.Windows.Forms.Application.DoEvents()
                        Err.Clear()
                    Else
                        Exit Do
                    End If
                Loop
                r_bFilterByModified = r_oFilter.bFilterByModified
                r_dtChangedFrom = r_oFilter.dtChangedFrom
                ' The task dialog adds a status filter: the switch and the four status flags are
                ' copied exactly as the dialog set them.
                r_bFilterByStatus = r_oFilter.bFilterByStatus
                r_bCompleted = r_oFilter.bCompleted
                r_bNotStarted = r_oFilter.bNotStarted
                r_bInProgress = r_oFilter.bInProgress
                r_bDeferred = r_oFilter.bDeferred
                r_bResend = r_oFilter.bResend
                r_oFilter.Close()

            Case Redemption.rdoItemType.olJournalItem
                Dim r_oFilter As New frmJournalFilter
                r_oFilter.txtEntryID = r_objFolder.EntryID
                r_oFilter.txtStoreID = r_objFolder.StoreID
                On Error Resume Next
                Do
                    r_oFilter.ShowDialog()
                    If Err.Number Then
                        System.Threading.Thread.Sleep(100)
                        System.Windows.Forms.Application.DoEvents()
                        Err.Clear()
                    Else
                        Exit Do
                    End If
                Loop
                ' The journal and note dialogs return only the modified-since filter and the
                ' resend choice.
                r_bFilterByModified = r_oFilter.bFilterByModified
                r_dtChangedFrom = r_oFilter.dtChangedFrom
                r_bResend = r_oFilter.bResend
                r_oFilter.Close()
            Case Redemption.rdoItemType.olNoteItem
                Dim r_oFilter As New frmNotesFilter
                r_oFilter.txtEntryID = r_objFolder.EntryID
                r_oFilter.txtStoreID = r_objFolder.StoreID
                On Error Resume Next
                Do
                    r_oFilter.ShowDialog()
                    If Err.Number Then
                        System.Threading.Thread.Sleep(100)
                        System.Windows.Forms.Application.DoEvents()
                        Err.Clear()
                    Else
                        Exit Do
                    End If
                Loop
                r_bFilterByModified = r_oFilter.bFilterByModified
                r_dtChangedFrom = r_oFilter.dtChangedFrom
                r_bResend = r_oFilter.bResend
                r_oFilter.Close()
        End Select
        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mC4Obasic_AskToFilter()", " Line = " & Erl())

    End Sub

    Public Shared Function GetItemIndexByClass(ByRef messageClass As String) As Short
        Try
            ' Matches the whole class exactly and case-sensitively, so a longer class such as
            ' 'IPM.Task.Custom', or 'IPM.Note', gives 0. IsItemClass, by contrast, matches
            ' substrings.
            Select Case messageClass
                Case "IPM.Appointment"
                    Return FTDatabase.ItemTypes.Appointment
                Case "IPM.Contact"
                    Return FTDatabase.ItemTypes.Contact
                Case "IPM.Task"
                    Return FTDatabase.ItemTypes.Task
                Case "IPM.Activity", "IPM.Journal"
                    Return FTDatabase.ItemTypes.Journal
                Case "IPM.StickyNote"
                    Return FTDatabase.ItemTypes.Note
                Case "IPM.DistList"
                    Return FTDatabase.ItemTypes.DistList
                Case "IPM.Mail", "IPM.Post"
                    Return FTDatabase.ItemTypes.Mail
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    Public Shared Function IsItemClass(ByVal MessageClass As String, ByVal itemType As Redemption.rdoItemType) As Boolean
        ' Runs case-sensitive substring tests on the message class. As a result, 'IPM.StickyNote'
        ' counts as mail, because it contains 'Note', as well as a note item, and contact classes
        ' also count as distribution lists. Types without a case, or a class with no match, return
        ' False. A Nothing class raises NullReferenceException to the caller.
        Select Case itemType
            Case Redemption.rdoItemType.olAppointmentItem
                If MessageClass.Contains("Appointment") Then
                    Return True
                ElseIf MessageClass.Contains("Meeting") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olContactItem
                If MessageClass.Contains("Contact") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olDistributionListItem
                If MessageClass.Contains("Contact") Then
                    Return True
                ElseIf MessageClass.Contains("DistList") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olJournalItem
                If MessageClass.Contains("Journal") Then
                    Return True
                ElseIf MessageClass.Contains("Activity") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olMailItem
                If MessageClass.Contains("Mail") Then
                    Return True
                ElseIf MessageClass.Contains("Post") Then
                    Return True
                ElseIf MessageClass.Contains("Document") Then
                    Return True
                ElseIf MessageClass.Contains("Note") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olNoteItem
                If MessageClass.Contains("StickyNote") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olPostItem
                If MessageClass.Contains("Post") Then
                    Return True
                End If
            Case Redemption.rdoItemType.olTaskItem
                If MessageClass.Contains("Task") Then
                    Return True
                End If
        End Select
    End Function

    Public Shared Sub LoadText(ByRef ctrl As Control, ByRef form As System.Windows.Forms.Form)
        Try
            ' Walks the whole control tree depth-first, recursing into every child whatever its
            ' type. Only controls whose exact type is Label, CheckBox or RadioButton get text, so
            ' derived control classes are skipped. The lookup key is the form name plus the
            ' control name.
            For Each child As Control In ctrl.Controls
                Select Case child.GetType.FullName
                    Case "System.Windows.Forms.Label", "System.Windows.Forms.CheckBox", "System.Windows.Forms.RadioButton"
                        child.Text = FTApplication.GetLocalizedText(form.Name, child.Name)
                    Case Else

                End Select
                LoadText(child, form)
            Next
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Shared Function GetIfSharedAsSubfolder(ByVal folderID As String) As Boolean
        '// Purpose: Check if one of the parent folders of a folder is shared
        '// Input: The Folder ID of a subfolder
        '// Output: True if a parent folder is shared

        On Error GoTo ErrorHandler

        Dim oFolder As Redemption.RDOFolder = Nothing
        ' Starts from the parent rather than the folder itself, and stops when the current
        ' folder's parent's string form is 'Mapi', ignoring case, so that last ancestor is never
        ' tested. It returns True at the first ancestor with the SubFolders flag; otherwise, or on
        ' error, it falls into the handler and returns the default False.
        oFolder = FTApplication.RDOSession.GetFolderFromID(folderID).Parent
        While StrComp(oFolder.Parent.ToString(), "Mapi", CompareMethod.Text) <> 0
            Dim r As Boolean = FTApplication.Database.GetFlag(oFolder.EntryID, FTApplication.FolderFlag.SubFolders)
            If r Then
                Return r
            End If
            oFolder = oFolder.Parent
        End While
ErrorHandler:
        oFolder = Nothing

    End Function

    Public Shared Sub RemovedChange(ByRef pcRemoved As Microsoft.VisualBasic.Collection, ByVal eMail As String, ByVal isPresent As Boolean)
        On Error GoTo ErrorHandler

        ' Keeps one FTEntryRem per address in a 1-based VB Collection. The lookup uses = on
        ' strings, which is case-sensitive under the default binary comparison.
        Dim nCount As Short, tEntry As New FTEntryRem

        '// Check if this is the first person being updated.

        If pcRemoved Is Nothing Then
            ' pcRemoved is ByRef, so a collection created here is handed back to the caller.
            pcRemoved = New Microsoft.VisualBasic.Collection
        End If
        '// Loop through our collection and find the Object
        For nCount = 1 To pcRemoved.Count
            ' An existing entry only has isPresent updated; wasPresent and its other fields stay
            ' as they were.
            If pcRemoved.Item(nCount).eMail = eMail Then
                'people don't always get added so this is needed

                pcRemoved.Item(nCount).isPresent = isPresent

                Exit Sub

            End If
        Next nCount

        'If the code gets here then the item doesn't exist and must be made
        tEntry.isPresent = isPresent
        ' New entries are marked as previously present, so passing isPresent False makes
        ' SendRemoved treat the address as removed.
        tEntry.wasPresent = True
        tEntry.eMail = eMail
        pcRemoved.Add(tEntry)

        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmSubs_RemovedChange", " Line = " & Erl())

    End Sub

    Public Shared Sub CreateRemovedMail(ByRef tData As frmManagement.STRUCT_REMOVEDMAIL)
        Try

            ' Creates a notice in the default Drafts folder, addressed by BCC to tData.tBCC. The
            ' body is filled only when the folder's GeneralINFO row has a non-empty second column,
            ' and the notice is sent only in that case.
            Dim mail As Redemption.RDOMail, sSubject As String

            ' The subject is the optional prefix plus a space, followed by the fixed technical
            ' subject.
            If FTApplication.TechMailSubjectPrefix <> "" Then
                sSubject = FTApplication.TechMailSubjectPrefix & " "
            Else
                sSubject = ""
            End If
            sSubject += FTApplication.TechMailSubject

            mail = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts).Items.Add
            mail.Subject = sSubject
            mail.BCC = tData.tBCC
            Using sqlCmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT * FROM GeneralINFO WHERE folderID = @folderID"
                sqlCmd.Parameters.Add("@folderID", DbType.String).Value = tData.folderID
                Using sqlReader As SQLite.SQLiteDataReader = sqlCmd.ExecuteReader()
                    ' Only the first matching row is read. sqlReader(1) is the second column by
                    ' position, so the body depends on GeneralINFO's column order.
                    If sqlReader.HasRows Then
                        sqlReader.Read()
                        If sqlReader(1).ToString.Length Then
                            ' The body starts with 'Removed:', the column value and ':$$:' on one
                            ' line. It continues with tData.tText and its markers, then fixed
                            ' explanatory text for recipients.
                            mail.Body = "Removed:" & sqlReader(1).ToString & ":$$:" & vbCrLf & _
                                        tData.tText & vbCrLf & vbCrLf & _
                                        "This is a special message generated with " & FTApplication.Title & " software. Please do not delete! It will be" & vbCrLf & _
                                        "deleted automatically once processed." & vbCrLf & _
                                        vbCrLf & _
                                        "If this message is in the Inbox folder, then you probably don't have the latest version of" & vbCrLf & _
                                        FTApplication.Title & " installed." & vbCrLf & _
                                        vbCrLf & _
                                        "In order to see Microsoft Outlook shared data please download and install " & FTApplication.Title & " from the" & vbCrLf & _
                                        "link below: http://" & FTApplication.Title & ".vendor.example/" & IIf(FTApplication.Title = "ShareO", "try", "trytrial") & "_" & FTApplication.Title & ".asp" & vbCrLf & vbCrLf & _
                                        "If this message is not in Inbox folder please move it there, and add an exception with the word" & vbCrLf & sSubject & " to your Rules." & vbCrLf & vbCrLf & _
                                        "Please visit http://" & FTApplication.Title & ".vendor.example for additional information or support."
                            ' WasMail is only ever set to True here, so callers reset it to False
                            ' beforehand when they need to know whether this call sent anything.
                            tData.WasMail = True
                        End If
                    End If
                End Using
            End Using
            ' Without a matching row, the new draft is not sent.
            If tData.WasMail Then FTApplication.CurrentApplication.SafeSend(mail, False)
            mail = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Sends message with the list of eMail removed from the syncing
    ''' </summary>
    Public Shared Function SendRemoved(ByVal pcRemoved As Microsoft.VisualBasic.Collection, ByVal folderID As String) As frmManagement.STRUCT_REMOVEDMAIL
        ' pcRemoved is ByVal, so the collection created below for Nothing stays local, and the
        ' loops then run zero times.
        Dim nCount As Short, bDelete As Boolean, tRemoved As String
        Dim tData As frmManagement.STRUCT_REMOVEDMAIL

        On Error GoTo ErrorHandler

        '// Check if this is the first person being updated.

        If pcRemoved Is Nothing Then
            pcRemoved = New Microsoft.VisualBasic.Collection
        End If
        ' tRemoved starts as the folder's current recipient string, which the checks below read as
        ' a series of 'address; ' entries.
        tRemoved = FTApplication.Database.GetRecipientString(folderID, False)

        For nCount = 1 To pcRemoved.Count
            ' Prefixing '; ' lets the first address match like the others. For 'a@x; ' the
            ' searched text is '; a@x; ', which contains '; a@x;', so a@x is not added twice.
            If InStr("; " & tRemoved, "; " & pcRemoved.Item(nCount).eMail & ";") = 0 Then
                tRemoved = tRemoved & pcRemoved.Item(nCount).eMail & "; "
            End If
        Next nCount
        ' With no recipients and nothing collected, the function exits with a default structure,
        ' and no mail is built.
        If tRemoved = "" Then Exit Function
        tData.tBCC = tRemoved
        tData.tText = ""
        tData.folderID = folderID
        tData.WasMail = False
        'remove the recips if they shouldn't be

        For nCount = 1 To pcRemoved.Count

            ' Resume Next stays in force from here to the end of the function, so a bad collection
            ' entry is skipped rather than logged.
            On Error Resume Next
            ' An address that was present and is no longer present goes into the removal text, and
            ' into the BCC list if it is missing there.
            If pcRemoved.Item(nCount).wasPresent And (Not pcRemoved.Item(nCount).isPresent) Then
                If InStr(tData.tBCC, pcRemoved.Item(nCount).eMail + ";") = 0 Then
                    tData.tBCC = tData.tBCC + pcRemoved.Item(nCount).eMail + "; "
                End If
                tData.tText = tData.tText + pcRemoved.Item(nCount).eMail + "; "
            End If

            ' A single entry flagged wasDeleted is enough to make the whole notice a delete
            ' notice.
            If pcRemoved.Item(nCount).wasDeleted Then
                bDelete = True
            End If
        Next nCount

        '// Check there's some data to write.
        If Trim(tData.tText) <> "" Then
            ' For a removed address b@y, the text becomes ':StartOfRemoved:b@y; :EndOfRemoved::',
            ' followed by 'Delete::' when bDelete is set, then this installation's GUID and a
            ' colon.
            If bDelete Then
                tData.tText = ":StartOfRemoved:" & tData.tText & ":EndOfRemoved::Delete::" & FTApplication.Database.GetMyGUID() & ":"
            Else
                'create special mail
                tData.tText = ":StartOfRemoved:" & tData.tText & ":EndOfRemoved::" & FTApplication.Database.GetMyGUID() & ":"
            End If
            ' No mail is sent when nobody was removed, even though tBCC is filled.
            CreateRemovedMail(tData) 'send mail
        End If
        ' The structure is returned so the caller can check WasMail and reuse the BCC list and
        ' text.
        Return tData

ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "frmSubs_SendRemoved", " Line = " & Erl())
    End Function
    Public Shared Function SplitName(ByRef tName As String) As String
        Dim tCleanName As String

        On Error GoTo ErrorHandler

        tCleanName = tName

        If Right(tName, 1) = ")" And InStrRev(tName, "@") > InStrRev(tName, "(") And InStrRev(tName, "(") > InStrRev(tName, " ") Then

            tCleanName = Left(tName, InStrRev(tName, " ") - 1)

        End If
        Return tCleanName
ErrorHandler:
        Return tName
    End Function

    Public Shared Function Unsubscribe(ByRef folderID As String, ByRef SenderEmail As String) As Boolean

        Dim mail As Redemption.RDOMail, tSendMail As String, sSubject As String

        Try

            ' Nothing happens unless the user confirms; answering No returns False.
            If MsgBoxResult.Yes = MsgBox(FTApplication.GetLocalizedText("mFormSubs", "msgbox2"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, FTApplication.Title) Then

                Try

                    If FTApplication.TechMailSubjectPrefix <> "" Then
                        sSubject = FTApplication.TechMailSubjectPrefix & " "
                    Else
                        sSubject = ""
                    End If
                    sSubject += FTApplication.TechMailSubject

                    ' The sender value 'unknown' skips the notice. Otherwise, a removal notice
                    ' carrying this user's own address between the markers goes by BCC to the
                    ' folder's current recipients. It is built like CreateRemovedMail but without
                    ' the explanatory text.
                    If SenderEmail <> "unknown" Then
                        tSendMail = FTApplication.UserInfo.Email & "; "
                        tSendMail = ":StartOfRemoved:" & tSendMail & ":EndOfRemoved::" & FTApplication.Database.GetMyGUID() & ":"
                        mail = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts).Items.Add
                        mail.Subject = sSubject
                        mail.BCC = FTApplication.Database.GetRecipientString(folderID, False)
                        Using sqlCmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                            sqlCmd.CommandText = "SELECT * FROM GeneralINFO WHERE folderID = @folderID"
                            sqlCmd.Parameters.Add("@folderID", DbType.String).Value = folderID
                            Using sqlReader As SQLite.SQLiteDataReader = sqlCmd.ExecuteReader()
                                If sqlReader.HasRows Then
                                    sqlReader.Read()
                                    ' The notice is sent only when the folder's GeneralINFO row
                                    ' exists and its second column is non-empty.
                                    If sqlReader(1).ToString.Length Then
                                        mail.Body = "Removed:" & sqlReader(1).ToString & ":$$:" & vbCrLf & tSendMail
                                        FTApplication.CurrentApplication.SafeSend(mail, False)
                                    End If
                                End If
                            End Using
                        End Using
                    End If
                Catch
                End Try

                ' Local cleanup runs even if the notice failed, since the Try around it swallows
                ' its errors. The database rows go first, then the sharing-session folder, its
                ' storage files and its shared items.
                Using sqlCmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                    sqlCmd.Parameters.Add("@folderID", DbType.String).Value = folderID
                    sqlCmd.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                    sqlCmd.ExecuteNonQuery()
                    sqlCmd.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                    sqlCmd.ExecuteNonQuery()
                End Using

                Try
                    ' A folder unknown to the sharing session may throw here, and that is ignored.
                    FTApplication.ShareLiteSession.Folders.Remove(folderID)
                Catch

                End Try
                Remove_from_StorageFiles(folderID)
                RemoveItemsFromShareLite(folderID)
                ' True means the folder was removed. An error during cleanup is logged and gives
                ' the default False.
                Return True
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    Public Shared Sub MakeCopy(ByRef masterID As String, ByRef masterStoreID As String, ByRef copyID As String, ByRef copyStoreID As String)
        Dim oStorageFiles As Microsoft.VisualBasic.Collection, oCopyFiles As Microsoft.VisualBasic.Collection
        Dim shrFldr As shareLite3.Folder = Nothing
        Dim oRDOFold As Redemption.RDOFolder = Nothing
        Dim bSend As Boolean
        ' Copies sharing settings and the recipient list from the master folder onto the copy
        ' folder, registers or unregisters the copy with the sharing session, and then pushes the
        ' copy out. Nothing happens unless the copy folder passes FolderShareable.
        Try
            If FolderShareable(copyID, copyStoreID) Then

                ' All GeneralINFO and Recipients changes run in one transaction and are rolled
                ' back together on any error. The sending step after the transaction then runs
                ' according to bSend.
                Using transact As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction()
                    Try
                        Using sqlCmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                            ' Reads the master's updateable, readonly and flags values, which are
                            ' written onto the copy below.
                            sqlCmd.CommandText = "SELECT updateable, readonly, flags FROM GeneralINFO WHERE folderID = @folderID"
                            sqlCmd.Parameters.Add("@folderID", DbType.String).Value = masterID
                            Using sqlReader As SQLite.SQLiteDataReader = sqlCmd.ExecuteReader()
                                Using sqlCheckCmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                    ' Counts the copy's existing rows to choose between UPDATE and
                                    ' INSERT.
                                    sqlCheckCmd.CommandText = "SELECT COUNT(*) FROM GeneralINFO WHERE folderID = @folderID"
                                    sqlCheckCmd.Parameters.Add("@folderID", DbType.String).Value = copyID
                                    Using sqlCheckReader As SQLite.SQLiteDataReader = sqlCheckCmd.ExecuteReader()
                                        Dim bHasRows As Boolean = False, bIsShared As Boolean
                                        If sqlCheckReader.HasRows Then
                                            sqlCheckReader.Read()

                                            If Convert.ToInt32(sqlCheckReader(0)) > 0 Then
                                                bHasRows = True
                                            End If
                                        End If

                                        If sqlReader.HasRows Then
                                            sqlReader.Read()
                                            ' The master's updateable column, read as a Boolean,
                                            ' decides whether the copy is registered as shared. If
                                            ' the master has no row, reading its columns below
                                            ' raises, and the transaction rolls back.
                                            bIsShared = Convert.ToBoolean(sqlReader(0))
                                        End If

                                        ' The copy already has a row. If it is shared, the copy is
                                        ' added to the sharing session, reusing its stored
                                        ' universal ID when there is one, and events are
                                        ' suppressed on it.
                                        If bHasRows Then
                                            Dim tUniversalID As String = ""
                                            tUniversalID = FTApplication.Database.GetUniversalIDFromDB(copyID)
                                            If bIsShared Then
                                                ' Without a stored universal ID, the folder is added
                                                ' and then fetched by ID to take the ID the session
                                                ' assigned. An Add failure is ignored, so an
                                                ' already-registered folder is simply fetched.
                                                If tUniversalID = "" Then
                                                    Try
                                                        FTApplication.ShareLiteSession.Folders.Add(copyID, FTApplication.RDOSession.GetFolderFromID(copyID).StoreID)
                                                    Catch
                                                    End Try
                                                    shrFldr = FTApplication.ShareLiteSession.Folders(copyID)
                                                    If Not shrFldr Is Nothing Then
                                                        tUniversalID = shrFldr.ID
                                                    End If
                                                Else
                                                    Try
                                                        shrFldr = FTApplication.ShareLiteSession.Folders.Add(copyID, FTApplication.RDOSession.GetFolderFromID(copyID).StoreID, tUniversalID)
                                                    Catch
                                                    End Try
                                                End If
                                                If Not shrFldr Is Nothing Then shrFldr.IgnoreEvents = True
                                                ' GetUpdateable reads the copy's row before the
                                                ' UPDATE below, so bSend is set when the copy was
                                                ' not updateable before.
                                                If Not FTApplication.Database.GetUpdateable(copyID) Then bSend = True
                                            Else
                                                ' If the copy is not shared, it is taken out of the
                                                ' sharing session and its storage files are deleted,
                                                ' while tUniversalID stays empty.
                                                Try
                                                    FTApplication.ShareLiteSession.Folders.Remove(copyID)
                                                Catch

                                                End Try
                                                Remove_from_StorageFiles(copyID)
                                            End If
                                            ' The copy's row receives the master's three values
                                            ' and the universal ID found above, which is empty
                                            ' when the copy is not shared.
                                            Using sqlCmdUpdate As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                sqlCmdUpdate.CommandText = "UPDATE GeneralINFO SET updateable = @updateable, readonly = @readonly, flags = @flags, universalID = @universalID WHERE folderID = @folderID"
                                                sqlCmdUpdate.Parameters.Add("@updateable", DbType.Int32).Value = Convert.ToInt32(sqlReader(0))
                                                sqlCmdUpdate.Parameters.Add("@readonly", DbType.Int32).Value = Convert.ToInt32(sqlReader(1))
                                                sqlCmdUpdate.Parameters.Add("@flags", DbType.Int32).Value = Convert.ToInt32(sqlReader(2))
                                                sqlCmdUpdate.Parameters.Add("@universalID", DbType.String).Value = tUniversalID
                                                sqlCmdUpdate.Parameters.Add("@folderID", DbType.String).Value = copyID
                                                sqlCmdUpdate.ExecuteNonQuery()
                                            End Using
                                        Else
                                            Dim tUniversalID As String = ""
                                            ' For a new row, a shared copy is registered and
                                            ' always marked for sending.
                                            If bIsShared Then
                                                Try
                                                    FTApplication.ShareLiteSession.Folders.Add(copyID, FTApplication.RDOSession.GetFolderFromID(copyID).StoreID)
                                                Catch
                                                End Try
                                                shrFldr = FTApplication.ShareLiteSession.Folders(copyID)
                                                If Not shrFldr Is Nothing Then
                                                    shrFldr.IgnoreEvents = True
                                                    tUniversalID = shrFldr.ID
                                                End If
                                                bSend = True
                                            End If
                                            Using sqlCmdInsert As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                ' New rows store an empty corfoldID and an import
                                                ' value of 0.
                                                sqlCmdInsert.CommandText = "INSERT INTO GeneralINFO (folderID, corfoldID, updateable, import, readonly, flags, storeID, universalID) " + _
                                                        "VALUES (@folderID, '', @updateable, 0 , @readonly, @flags, @storeID, @universalID)"
                                                sqlCmdInsert.Parameters.Add("@updateable", DbType.Int32).Value = Convert.ToInt32(sqlReader(0))
                                                sqlCmdInsert.Parameters.Add("@readonly", DbType.Int32).Value = Convert.ToInt32(sqlReader(1))
                                                sqlCmdInsert.Parameters.Add("@flags", DbType.Int32).Value = Convert.ToInt32(sqlReader(2))
                                                sqlCmdInsert.Parameters.Add("@universalID", DbType.String).Value = tUniversalID
                                                sqlCmdInsert.Parameters.Add("@folderID", DbType.String).Value = copyID
                                                sqlCmdInsert.Parameters.Add("@storeID", DbType.String).Value = copyStoreID
                                                sqlCmdInsert.ExecuteNonQuery()
                                            End Using
                                        End If

                                        'this is the code to copy the recipient list
                                        Dim masterRecipients As New DataTable
                                        ' The master's recipients are loaded into memory before
                                        ' the copy's are deleted, so the master rows are read in
                                        ' their state before any change.
                                        Using sqlCmdDeleteRec As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                            sqlCmdDeleteRec.CommandText = "SELECT * FROM Recipients WHERE folderID = @folderID"
                                            sqlCmdDeleteRec.Parameters.Add("@folderID", DbType.String).Value = masterID
                                            masterRecipients.Load(sqlCmdDeleteRec.ExecuteReader())
                                            ' The same command object is reused: a second
                                            ' parameter carrying copyID is added before the DELETE
                                            ' runs.
                                            sqlCmdDeleteRec.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                                            sqlCmdDeleteRec.Parameters.Add("@folderID", DbType.String).Value = copyID
                                            sqlCmdDeleteRec.ExecuteNonQuery()
                                        End Using

                                        ' Each master recipient is inserted for the copy with
                                        ' lastupdated and lastreceived set to a fixed early
                                        ' timestamp and StatusChanged set to now. Columns are read
                                        ' by position: 0 fullname, 1 email, 4 bool, 5 status.
                                        For Each recipient As DataRow In masterRecipients.Rows
                                            Using sqlCmdInsertRec As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                                sqlCmdInsertRec.CommandText = "INSERT INTO Recipients (fullname, email, lastupdated, lastreceived, bool, status, folderID, StatusChanged) " + _
                                                        "VALUES (@fullName, @eMail, @unifyTime, @unifyTime, @bool, @status, @folderID, @timeNow)"
                                                sqlCmdInsertRec.Parameters.Add("@fullName", DbType.String).Value = recipient(0).ToString()
                                                sqlCmdInsertRec.Parameters.Add("@eMail", DbType.String).Value = recipient(1).ToString()
                                                sqlCmdInsertRec.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
                                                sqlCmdInsertRec.Parameters.Add("@bool", DbType.Int32).Value = Convert.ToInt32(recipient(4))
                                                sqlCmdInsertRec.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(recipient(5))
                                                sqlCmdInsertRec.Parameters.Add("@folderID", DbType.String).Value = copyID
                                                sqlCmdInsertRec.Parameters.Add("@timeNow", DbType.String).Value = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                                sqlCmdInsertRec.ExecuteNonQuery()
                                            End Using
                                        Next
                                    End Using
                                End Using
                            End Using
                        End Using
                        transact.Commit()
                    Catch ex As Exception
                        transact.Rollback()
                        FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                    End Try
                End Using
                ' When bSend is set, the copy's items are fully resent under a new job ID, a
                ' braced GUID followed by 'F', and an empty folder stops here. Otherwise only the
                ' recipient list is sent again.
                If bSend Then
                    Dim sJobID As String = CreateGUID() & "F"

                    oRDOFold = FTApplication.RDOSession.GetFolderFromID(copyID, copyStoreID)
                    If oRDOFold.Items.Count = 0 Then Exit Sub
                    ' A new progress object is created and labeled with the copy's name and ID
                    ' before it is handed to ResendEx.
                    FTApplication.ManageProgressBar = New FTManageProgressBar

                    oStorageFiles = Nothing
                    oCopyFiles = Nothing

                    FTApplication.ManageProgressBar.sFolderName = GetFolderName(copyID, copyStoreID)
                    FTApplication.ManageProgressBar.sEntryID = copyID

                    ' The sharing folder's EntryID is registered to have its update logs ignored
                    ' before the resend starts.
                    FTApplication.CurrentApplication.AddFolderToIgnoreUpdateLogs(shrFldr.EntryID)
                    shrFldr.ResendEx(copyID, FTApplication.ShareLiteExt, True, sJobID, FTApplication.ManageProgressBar)
                Else
                    SendRecipients(copyID, False)
                End If
            End If
            shrFldr = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    Public Shared Sub SendRecipients(ByVal v_sFolderId As String, Optional ByVal noSend As Boolean = False)
        '========================================================================================================
        ' Subroutine Name: SendRecipients
        '    Arguments: V_sFolderId - the EntryID for the folder
        '========================================================================================================
        On Error GoTo ErrorHandler
        ' Only the latest On Error applies, so a failure below jumps to ExitHandler and the sub
        ' returns.
        On Error GoTo ExitHandler

        Dim nErl As Short
        Dim shrFldr As shareLite3.Folder

        'Set the folder
        shrFldr = FTApplication.ShareLiteSession.Folders.Item(v_sFolderId)

        'Resend the folders by firing a send subscribe code
        shrFldr.Send(v_sFolderId)
        ' After the sharing folder sends, the matching mail-store folder is updated, with noSend
        ' passed through and two fixed False arguments.
        FTApplication.CurrentApplication.UpdateFolder(FTApplication.RDOSession.GetFolderFromID(v_sFolderId), noSend, False, False)
        shrFldr = Nothing
ExitHandler:
        Exit Sub
ErrorHandler:
        nErl = Erl()
        FTErrorLogger.Log(Err, Err.Description, "frmManagement_SendRecipients() Erl = ", "")

    End Sub
    Public Shared Function GetFolderPath(ByRef oFolder As Object) As String

        Dim tmpParent As Redemption.RDOFolder = Nothing

        On Error GoTo ErrorHandler

        ' Returns the folder's path without leading backslashes, for example 'Mailbox\Inbox'.
        If oFolder Is Nothing Then Return ""

        ' When FTApplication.OutlookVersion is 9, the path is built by walking up the parents and
        ' prepending '\' plus each name until a folder named 'Mapi', in any case, is reached. Any
        ' error jumps to OldWay with the part collected so far.
        If FTApplication.OutlookVersion = 9 Then
            On Error GoTo OldWay

            tmpParent = oFolder
            Dim rPath As String = ""
            While StrComp(tmpParent.Name, "Mapi", CompareMethod.Text) <> 0
                rPath = "\" & tmpParent.Name & rPath
                tmpParent = tmpParent.Parent
            End While
OldWay:          '// Just trim the leading backslash.

            ' Mid from position 2 drops the single leading backslash: '\Mailbox\Inbox' gives
            ' 'Mailbox\Inbox'.
            GetFolderPath = Mid(rPath, 2)
        Else
            ' Mid from position 3 drops the first two characters of FolderPath: '\\Mailbox\Inbox'
            ' gives 'Mailbox\Inbox'.
            GetFolderPath = Mid(oFolder.FolderPath, 3)
        End If

        tmpParent = Nothing

        Exit Function
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mFormSubs_GetFolderPath()", " Line = ")

    End Function
    Public Shared Sub RemoveReminders(ByVal folderID As String)

        Dim i As Short, sCaption As String, oItem As Object, Answer As Short
        Dim oFolder As Redemption.RDOFolder = Nothing
        On Error Resume Next
        ' A folder that can't be found ends the sub silently.
        oFolder = FTApplication.RDOSession.GetFolderFromID(folderID)
        On Error GoTo ErrorHandler
        If oFolder Is Nothing Then Exit Sub

        ' The caption is the title followed by localized text in which '[FolderName]' is replaced,
        ' ignoring case, by the folder's name.
        sCaption = FTApplication.Title & FTApplication.GetLocalizedText("mFormSubs", "msgbox3b")
        sCaption = Replace(sCaption, "[FolderName]", oFolder.Name, , , CompareMethod.Text)
        Answer = MessageBox.Show(FTApplication.GetLocalizedText("mFormSubs", "msgbox3a"), sCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        ' Any answer other than Yes leaves the reminders in place.
        If Answer <> vbYes Then Exit Sub
        ' Items are walked by 1-based index. Only items with a reminder are changed and saved, and
        ' an error on a single item is skipped so the rest are still processed.
        For i = 1 To oFolder.Items.Count

            oItem = oFolder.Items.Item(i)

            On Error Resume Next
            If Not oItem.ReminderSet Then
                GoTo NextStep
            End If
            'Set reminder to false
            oItem.ReminderSet = False
            oItem.Save()
NextStep:
            On Error GoTo ErrorHandler
            ' DoEvents after each item keeps the UI responsive on large folders.
            Application.DoEvents()

        Next i

        oItem = Nothing
        oFolder = Nothing

        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mFormSubs_RemoveReminders()", " Line = " & Erl())
    End Sub

    Public Shared Sub RemoveItemsFromShareLite(ByVal tEntryID As String)
        On Error GoTo ErrorHandler
        Dim tItemsCount As Short, i As Short, oItem As Object, oFolder As Redemption.RDOFolder = Nothing
        Dim shrItem As shareLite3.Item, frmProgress As frmDeleteProgressbar = Nothing
        On Error GoTo ErrorHandler

        ' Re-entrant calls, which DoEvents below makes possible, return at once.
        If bDeletingItems Then Exit Sub
        bDeletingItems = True

        On Error Resume Next
        oFolder = FTApplication.RDOSession.GetFolderFromID(tEntryID)

        On Error GoTo ErrorHandler
        ' Clearing the flag on this early exit keeps later calls from being blocked.
        If oFolder Is Nothing Then
            bDeletingItems = False
            Exit Sub
        End If

        tItemsCount = oFolder.Items.Count
        ' The progress form appears only for more than one item. Its range runs from 1 to the item
        ' count, matching the loop index.
        If tItemsCount > 1 Then
            frmProgress = New frmDeleteProgressbar
            frmProgress.Text = FTApplication.Title & FTApplication.GetLocalizedText("mFormSubs", "RemoveItemsFromShareLitea")
            frmProgress.TheBar.Minimum = 1
            frmProgress.TheBar.Maximum = tItemsCount
            frmProgress.Show()
        End If
        For i = 1 To tItemsCount
            oItem = oFolder.Items.Item(i)
            shrItem = Nothing
            On Error Resume Next
            ' Each mail-store item is matched to its sharing item by EntryID and the folder's
            ' StoreID. Items the sharing session doesn't know leave shrItem as Nothing and are
            ' skipped.
            shrItem = FTApplication.ShareLiteSession.GetItemFromID(, oItem.EntryID, oFolder.StoreID)
            On Error GoTo ErrorHandler
            If Not shrItem Is Nothing Then FTApplication.ShareLiteSession.DeleteItem(shrItem.ID)
            If tItemsCount > 1 Then
                frmProgress.TheBar.Value = i
                frmProgress.Refresh()
                Application.DoEvents()
            End If
        Next i

        ' After the loop, the folder is removed from the sensitive-folders list if it is there,
        ' and that list is refreshed.
        bDeletingItems = False
        If frmProgress IsNot Nothing Then frmProgress.Close()
        If FTApplication.CurrentApplication.SensitiveFoldersList.ContainsKey(tEntryID) Then
            FTApplication.CurrentApplication.SensitiveFoldersList.Remove(tEntryID)
            FTApplication.CurrentApplication.RefreshSensitiveFoldersList()
        End If

        shrItem = Nothing
        oItem = Nothing
        oFolder = Nothing
        frmProgress = Nothing

        Exit Sub
' The handler also clears the flag and closes the progress form, so an error does not leave later
' calls blocked.
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "mFormSubs_RemoveItemsFromShareLite()", " Line = " & Erl())
        If frmProgress IsNot Nothing Then frmProgress.Close()
        bDeletingItems = False
        frmProgress = Nothing
    End Sub


    ''' <summary>
    ''' Divides by 1440/96 = 15 twips per pixel at a fixed 96 dpi, whatever the screen's actual
    ''' setting: 300 twips give 20 pixels.
    ''' </summary>
    Friend Shared Function TwipsToPixelsY(ByVal Twips As Double) As Double

        'Use a 1440 dpi value here to be consistant with other twips to
        'pixels functions.  Otherwise, there may be rounding differences.
        TwipsToPixelsY = Twips / (1440 / 96)

    End Function

    ''' <summary>
    ''' Inverse of TwipsToPixelsY, with the same fixed 15 twips per pixel: 20 pixels give 300 twips.
    ''' </summary>
    Friend Shared Function PixelsToTwipsY(ByVal Pixels As Double) As Double

        'Use a 1440 dpi value here to be consistant with other twips to
        'pixels functions.  Otherwise, there may be rounding differences.
        PixelsToTwipsY = Pixels * (1440 / 96)

    End Function

End Class
