' Keeps a SQLite table, FreeBusyTime, of people whose free/busy data is shared, and manages the
' Outlook registry settings that point free/busy publishing at a local .vfb file. Lookups and
' updates are keyed on the email address, except GetEmail and PutEmail, which are keyed on the
' full name. Every query uses FTApplication.Database.Connection and logs failures through
' FTErrorLogger, returning an empty or false value instead of throwing. Most writes call UserExist
' first, while the calendar paths call AccountExist, which compares only the part of the address
' before '@', before passing rows from a ListView, the contacts or the Recipients table to
' AddNewUser. The file methods read the Write or Read URL and call MakeOutlookDoVFB to create it
' when it is empty.
Imports System.Data.SQLite
Public Class FTFreeBusy

    ''' <summary>
    ''' Returns the full name on the first row whose Email matches. It returns "" for an empty
    ''' address, for no match or on any error, and the error path logs through Err and Erl rather
    ''' than the exception object.
    ''' </summary>
    Function GetFullName(ByVal eMail As String) As String
        Try
            If eMail = "" Then
                Return ""
            End If

            Using Sqlcmd As New SQLiteCommand(FTApplication.Database.Connection)

                Sqlcmd.CommandText = "SELECT fullname FROM FreeBusyTime WHERE Email = @eMail"
                ' Email parameters here and in every other email lookup and write go through
                ' DoubleApostrophe(True), so searched and stored addresses are handled the same
                ' way; changing the argument in one place could stop lookups from matching.
                Sqlcmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)

                Using reader As SQLiteDataReader = Sqlcmd.ExecuteReader()
                    If (reader.HasRows) Then
                        reader.Read()
                        Return reader(0).ToString()
                    End If
                End Using
            End Using
            Return ""
        Catch ex As Exception
            FTErrorLogger.Log(Err, Err.Description, "clsFreeBusy_GetFullName()", " Line = " & Erl())
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Inserts one row and returns True. It writes nothing and returns False when the name or
    ''' address is empty, when the address already exists (Exit Function leaves the default False),
    ''' or on error.
    ''' </summary>
    Function AddNewUser(ByVal FullName As String, ByVal eMail As String, ByVal LastUpdate As Date, ByVal ShareType As Short) As Boolean
        Try
            If FullName = "" Or eMail = "" Then
                Return False
            End If
            If UserExist(eMail) Then
                Exit Function
            End If
            Using SqlCmd As New SQLiteCommand(FTApplication.Database.Connection)

                SqlCmd.CommandText = "INSERT INTO FreeBusyTime (fullname,email,lastupdate,sharetype) VALUES (@fullName, @eMail, @lastUpdate, @shareType)"

                SqlCmd.Parameters.Add("@fullName", Data.DbType.String).Value = FullName.DoubleApostrophe
                SqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)
                ' Dates are stored as fixed, zero-padded text, the same form that PutLastUpdate
                ' writes and that GetLastUpdate parses back with Date.Parse.
                SqlCmd.Parameters.Add("@lastUpdate", Data.DbType.String).Value = LastUpdate.ToString("yyyy-MM-dd HH:mm:ss")
                SqlCmd.Parameters.Add("@shareType", Data.DbType.Int32).Value = ShareType
                SqlCmd.ExecuteNonQuery()
            End Using

            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Err, Err.Description, "clsFreeBusy_AddNewUser()", " Line = " & Erl())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A row whose fullname is empty counts as absent, because True needs both a matching row and a
    ''' non-empty first column. eMail is ByRef but is only read.
    ''' </summary>
    Public Function UserExist(ByRef eMail As String) As Boolean
        Try
            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT fullname FROM FreeBusyTime WHERE email= @eMail"
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        objReader.Read()
                        If objReader(0).ToString().Length <> 0 Then
                            Return True
                        End If
                    End If
                End Using
            End Using

            Return False
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the email of the first row whose full name matches, so with duplicate names the row
    ''' the reader yields first wins. Returns "" for no match or on error.
    ''' </summary>
    Public Function GetEmail(ByRef FullName As String) As String
        Try
            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT email FROM FreeBusyTime WHERE fullname = @fullName"
                sqlCmd.Parameters.Add("@fullName", Data.DbType.String).Value = FullName.DoubleApostrophe

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        objReader.Read()
                        Return objReader(0).ToString()
                    End If
                End Using
            End Using

            Return ""
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when no row has this share type or on error. Results start at index 1 and
    ''' index 0 stays Nothing, so callers must loop from 1 to UBound.
    ''' </summary>
    Public Function GetAllEmails(ByRef ShareType As Short) As String()
        Try
            Dim users() As String = Nothing

            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT email FROM FreeBusyTime WHERE sharetype = @shareType"
                sqlCmd.Parameters.Add("@shareType", Data.DbType.Int32).Value = ShareType

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        ' FieldCount is 1 for this one-column query, so the array starts with
                        ' indices 0..1 and grows by one slot for each extra row. Example: three
                        ' rows fill users(1), then users(2) after growing to 0..2, then users(3)
                        ' after growing to 0..3.
                        ReDim users(objReader.FieldCount)

                        Dim icnt As Short = objReader.FieldCount
                        Dim i As Short = 1
                        While objReader.Read()
                            If i > UBound(users) Then ReDim Preserve users(i)
                            users(i) = objReader(0).ToString()
                            i += 1
                        End While

                    End If
                End Using
            End Using

            Return users

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Parses the stored text back into a Date. No row, an unparsable value or any error returns
    ''' Nothing, which for Date is Date.MinValue.
    ''' </summary>
    Public Function GetLastUpdate(ByVal eMail As String) As Date
        Try
            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT lastupdate FROM FreeBusyTime WHERE email = @eMail"
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        objReader.Read()
                        Return Date.Parse(objReader(0).ToString())
                    End If
                End Using
            End Using

            Return Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Converts the stored value and narrows it to Short. With no matching row, or after a logged
    ''' error, the function ends without a Return, so the result is 0.
    ''' </summary>
    Public Function GetShareType(ByVal eMail As String) As Short
        Try
            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT sharetype FROM FreeBusyTime WHERE email = @eMail"
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        objReader.Read()
                        Return Convert.ToInt32(objReader(0))
                    End If
                End Using
            End Using
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' Sets the name on every row with this address. Returns False when UserExist finds no row with
    ''' a non-empty name, or on error.
    ''' </summary>
    Public Function PutFullName(ByRef FullName As String, ByRef eMail As String) As Boolean
        Try
            If UserExist(eMail) = False Then Return False

            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "UPDATE FreeBusyTime SET fullname = @fullName WHERE email= @eMail"
                sqlCmd.Parameters.Add("@fullName", Data.DbType.String).Value = FullName.DoubleApostrophe
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)
                sqlCmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Keyed on full name, with no existence check: every row with that name gets the new address,
    ''' and True is returned even when no row matched.
    ''' </summary>
    Public Function PutEmail(ByRef FullName As String, ByRef eMail As String) As Boolean

        Try
            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "UPDATE FreeBusyTime SET email = @eMail WHERE fullname= @fullName"
                sqlCmd.Parameters.Add("@fullName", Data.DbType.String).Value = FullName.DoubleApostrophe
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)
                sqlCmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the same text format as AddNewUser, so GetLastUpdate can parse the value. Returns
    ''' False when the user is absent or on error.
    ''' </summary>
    Public Function PutLastUpdate(ByVal LastUpdate As Date, ByVal eMail As String) As Boolean
        Try
            If UserExist(eMail) = False Then Return False

            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "UPDATE FreeBusyTime SET lastupdate = @lastUpdate WHERE email= @eMail"
                sqlCmd.Parameters.Add("@lastUpdate", Data.DbType.String).Value = LastUpdate.ToString("yyyy-MM-dd HH:mm:ss")
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)
                sqlCmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    Public Function PutShareType(ByVal ShareType As Short, ByVal eMail As String) As Boolean
        Try
            ' For an unknown address, Exit Function returns the default False.
            If UserExist(eMail) = False Then Exit Function
            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "UPDATE FreeBusyTime SET sharetype = @shareType WHERE email= @eMail"
                sqlCmd.Parameters.Add("@shareType", Data.DbType.Int32).Value = ShareType
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)
                sqlCmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' COUNT(email) counts rows with a non-null email, and the Integer result is narrowed to Short;
    ''' an empty table or an error gives 0. AccountExist uses this count to bound its read loop.
    ''' </summary>
    Public Function CountUsers() As Short
        Try
            Using objCmd As New SQLiteCommand(FTApplication.Database.Connection)
                objCmd.CommandText = "SELECT COUNT(email) FROM FreeBusyTime"

                Using objReader As SQLiteDataReader = objCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        objReader.Read()
                        Return Convert.ToInt32(objReader(0))
                    End If
                End Using
            End Using

            Return 0
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a 1-based table in which row j, column i holds field i-1 of row j from SELECT *. Row
    ''' 0 and column 0 stay empty, and the columns follow the table's own order. An iUsers of 0
    ''' returns Nothing.
    ''' </summary>
    Public Function GetAllUsers(ByVal iUsers As Short) As String(,)
        Try
            Dim Users(0, 0) As String
            Dim i As Short
            Dim j As Short

            If iUsers Then
                ReDim Users(iUsers, 4)
            Else
                Return Nothing
            End If

            Using Sqlcmd As New SQLiteCommand(FTApplication.Database.Connection)

                Sqlcmd.CommandText = "SELECT * FROM FreeBusyTime"

                Using Reader As SQLiteDataReader = Sqlcmd.ExecuteReader()
                    If (Reader.HasRows) Then
                        ' Exactly iUsers rows are read. If the table has fewer, reading a field
                        ' after Read has returned False throws, and the Catch returns Nothing, so
                        ' iUsers must not exceed the row count; extra rows are ignored.
                        For j = 1 To iUsers
                            Reader.Read()
                            For i = 1 To 4
                                Users(j, i) = Reader(i - 1).ToString()
                            Next
                        Next
                    End If
                End Using
            End Using
            Return Users
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reports whether Outlook's .vfb file has been written since the time stored under
    ''' VfbFileDate, and when it has, stores the current time as the new mark. Each early exit
    ''' returns False: no '%' in the Write URL, no '@' in the user's address, or no file at the
    ''' path.
    ''' </summary>
    Public Function IsModifiedFile(Optional ByVal bRetried As Boolean = False) As Boolean

        Dim currentfiledate As String
        Dim dbfiledate As String
        Dim newfiledate As String

        Try
            dbfiledate = FTApplication.Registry.GetValue(FTApplication.RegistryPath, "VfbFileDate", "")
            Dim FreeBusyFolder As String = FTApplication.Registry.GetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Write URL", "")
            If StrComp(Left(FreeBusyFolder, 7), "file://", vbTextCompare) = 0 Then
                FreeBusyFolder = Mid(FreeBusyFolder, 8)
            End If

            If FreeBusyFolder = "" Then
                ' MakeOutlookDoVFB sets the Write URL and the method reads it once more. A URL that
                ' is still empty then returns False.
                If bRetried Then Return False
                MakeOutlookDoVFB()
                Return IsModifiedFile(True)
            End If

            If InStr(FreeBusyFolder, "%") = 0 Then Exit Function

            ' The part before the first '%' is kept as the folder, which drops the %NAME%.vfb
            ' placeholder that MakeOutlookDoVFB writes. The part of the user's address before '@'
            ' then takes the place of the name. Example: a URL ending in FreeBusy\%NAME%.vfb and
            ' an address whose local part is L give a path ending in FreeBusy\L.vfb.
            Dim splitresult() As String = Split(FreeBusyFolder, "%")
            FreeBusyFolder = splitresult(LBound(splitresult))

            If InStr(FTApplication.UserInfo.Email, "@") = 0 Then Exit Function

            splitresult = Split(FTApplication.UserInfo.Email, "@")
            FreeBusyFolder = FreeBusyFolder & splitresult(LBound(splitresult)) & ".vfb"

            If System.IO.File.Exists(FreeBusyFolder) = False Then
                Exit Function
            End If

            newfiledate = Today.ToString("yyyy.MM.dd") & " " & TimeOfDay.ToString("HH:mm:ss")
            currentfiledate = FileDateTime(FreeBusyFolder).ToString("yyyy.MM.dd HH:mm:ss")

            ' Both sides are "yyyy.MM.dd HH:mm:ss" strings, whose fixed width and zero padding
            ' make text order match time order. An empty stored value sorts below any date, so the
            ' first check returns True when the file exists.
            If currentfiledate > dbfiledate Then
                ' The current time is stored, not the file's time, so the next call returns True
                ' only if the file is written again after this moment.
                FTApplication.Registry.SetValue(FTApplication.RegistryPath, "VfbFileDate", newfiledate, Microsoft.Win32.RegistryValueKind.String)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the same .vfb path as IsModifiedFile but skips its checks: with no '%', the whole URL
    ''' is the prefix, and with no '@', the whole address is the name. Returns "" when the file
    ''' isn't there or on error.
    ''' </summary>
    Public Function GetVFBFilePath() As String
        Try
            Dim FreeBusyFolder As String = FTApplication.Registry.GetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Write URL", "")
            If StrComp(Left(FreeBusyFolder, 7), "file://", vbTextCompare) = 0 Then
                FreeBusyFolder = Mid(FreeBusyFolder, 8)
            End If

            If FreeBusyFolder = "" Then
                ' MakeOutlookDoVFB fills in the Write URL, and the recursive call reads it again.
                MakeOutlookDoVFB()
                Return GetVFBFilePath()
            End If
            Dim splitresult() As String = Split(FreeBusyFolder, "%")
            FreeBusyFolder = splitresult(LBound(splitresult))

            splitresult = Split(FTApplication.UserInfo.Email, "@")
            FreeBusyFolder = FreeBusyFolder & splitresult(LBound(splitresult)) & ".vfb"

            If System.IO.File.Exists(FreeBusyFolder) Then
                Return FreeBusyFolder
            Else
                Return ""
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return ""
        End Try

    End Function

    Public Function GetReadDir() As String
        Try

            Dim splitresult() As String
            Dim FreeBusyFolder As String = FTApplication.Registry.GetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Read URL", "")
            If FreeBusyFolder = "" Then
                MakeOutlookDoVFB()
                Return GetReadDir()
            End If

            splitresult = Split(FreeBusyFolder, "%")
            FreeBusyFolder = splitresult(LBound(splitresult))

            Return FreeBusyFolder
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Points Outlook's Internet free/busy reading and writing at PersonalDir\FreeBusy\%NAME%.vfb,
    ''' turns publishing on and sets FBUpdateSecs to 60. PersonalDir is joined without a separator,
    ''' so it must end in one.
    ''' </summary>
    Public Sub MakeOutlookDoVFB()
        Try
            Dim FreeBusyFolder As String = FTApplication.PersonalDir & "FreeBusy\%NAME%.vfb"

            If System.IO.Directory.Exists(FTApplication.PersonalDir & "FreeBusy") = False Then
                MkDir(FTApplication.PersonalDir & "FreeBusy")
            End If

            FTApplication.Registry.SetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Publish to Internet", 1, Microsoft.Win32.RegistryValueKind.DWord)
            If FTApplication.OutlookVersion = 9 Then
                FTApplication.Registry.SetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Read URL", "file://" & FreeBusyFolder, Microsoft.Win32.RegistryValueKind.String)
                FTApplication.Registry.SetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Write URL", "file://" & FreeBusyFolder, Microsoft.Win32.RegistryValueKind.String)
            Else
                FTApplication.Registry.SetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Read URL", FreeBusyFolder, Microsoft.Win32.RegistryValueKind.String)
                FTApplication.Registry.SetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Options\Calendar\Internet Free/Busy", "Write URL", FreeBusyFolder, Microsoft.Win32.RegistryValueKind.String)
            End If
            FTApplication.Registry.SetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & ".0\Outlook\Preferences", "FBUpdateSecs", 60, Microsoft.Win32.RegistryValueKind.DWord)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Function RemoveUser(ByVal eMail As String) As Boolean
        Try
            If UserExist(eMail) = False Then Return False

            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "DELETE FROM FreeBusyTime WHERE email = @eMail"
                sqlCmd.Parameters.Add("@eMail", Data.DbType.String).Value = eMail.DoubleApostrophe(True)
                sqlCmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' iUsers is the list's count before the new entries, so items iUsers through Count-1 are the
    ''' new ones. Each becomes a FreeBusyTime row unless it is the current user's own address or
    ''' AccountExist finds the same local part already stored. Nothing is added unless the folder is
    ''' named "Calendar" and AutoFreeBusy isn't "0".
    ''' </summary>
    Public Sub AddFromCalendar(ByVal sEntryId As String, ByVal List As ListView.ListViewItemCollection, ByVal add As Short, ByVal iUsers As Short)
        Dim iRepEmail As String
        Dim i As Short
        Dim iCount As Short
        Dim j As Short
        Dim objContact As Object

        Dim sContactEmail As String
        Dim objFB As FTSendReceiveFB


        Try
            sContactEmail = ""
            objFB = New FTSendReceiveFB

            Dim objFolder As Redemption.RDOFolder = Nothing
            ' An ID that can't be opened throws; the empty Catch leaves objFolder as Nothing, so
            ' the next line exits.
            Try
                objFolder = FTApplication.RDOSession.GetFolderFromID(sEntryId, Reflection.Missing.Value, Reflection.Missing.Value)
            Catch
            End Try
            If objFolder Is Nothing Then Exit Sub
            If objFolder.Name <> "Calendar" Then Exit Sub

            If FTApplication.Registry.GetValue(FTApplication.RegistryPath, "AutoFreeBusy", "0") = "0" Then Exit Sub
            ' Equal counts mean no entries were added after iUsers was taken.
            If List.Count = iUsers Then Exit Sub


            For j = iUsers To List.Count - 1
                ' add = 1 reads the name from SubItems(1) and the address from SubItems(2). add =
                ' 2 takes the name from the item text and uses the Email1Address of the first
                ' contact whose FirstName matches it, ignoring case. Any other value adds nothing.
                If add = 1 Then
                    If StrComp(FTApplication.UserInfo.Email, List.Item(j).SubItems(2).Text, vbTextCompare) = 0 Then
                        Continue For
                    End If
                    If AccountExist(List.Item(j).SubItems(2).Text) = True Then
                        Continue For
                    End If

                    AddNewUser(List.Item(j).SubItems(1).Text, List.Item(j).SubItems(2).Text, Today, 0)
                ElseIf add = 2 Then

                    objContact = New Redemption.SafeContactItemClass()

                    ' The contacts are enumerated from 1 to Count through the SafeContactItem
                    ' wrapper, once for each list item.
                    iCount = FTApplication.RDOSession.GetDefaultFolder((Redemption.rdoDefaultFolders.olFolderContacts)).Items.Count

                    For i = 1 To iCount
                        objContact.Item = FTApplication.RDOSession.GetDefaultFolder((Redemption.rdoDefaultFolders.olFolderContacts)).Items.Item(i)
                        If StrComp(objContact.FirstName, List.Item(j).Text, vbTextCompare) = 0 Then
                            sContactEmail = objContact.Email1Address
                            Exit For
                        End If
                    Next

                    iRepEmail = FTApplication.UserInfo.Email
                    If StrComp(iRepEmail, sContactEmail, vbTextCompare) = 0 Then
                        Continue For
                    End If
                    If AccountExist(sContactEmail) = True Then
                        Continue For
                    End If
                    AddNewUser(List.Item(j).Text, sContactEmail, Today(), 0)
                End If

            Next

            ' The send runs once after the loop, whether or not any row was added.
            objFB.Send(True)
            objContact = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row for eMail when the folder's default item type is appointments and
    ''' AutoFreeBusy isn't "0". An unknown folder ID or address ends the method without changes.
    ''' </summary>
    Public Sub RemoveFromCalendar(ByVal sEntryId As String, ByVal eMail As String)
        Try
            Dim objFolder As Redemption.RDOFolder = Nothing
            Try

                objFolder = FTApplication.RDOSession.GetFolderFromID(sEntryId, Reflection.Missing.Value, Reflection.Missing.Value)
            Catch

            End Try
            If objFolder Is Nothing Then Exit Sub
            ' Only calendar folders are handled.
            If objFolder.DefaultItemType <> Redemption.rdoItemType.olAppointmentItem Then Exit Sub

            If FTApplication.Registry.GetValue(FTApplication.RegistryPath, "AutoFreeBusy", "0") = "0" Then Exit Sub
            ' UserExist is checked here and again inside RemoveUser, so a row whose fullname is
            ' empty is not deleted.
            If UserExist(eMail) = False Then Exit Sub

            RemoveUser(eMail)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Compares only the part before '@', ignoring case and domain, against every stored address.
    ''' Example: two addresses that differ only in domain or letter case count as the same account.
    ''' Returns False for an empty table, for an address without '@' or on error; those paths leave
    ''' through Exit Function or the Catch with the default False.
    ''' </summary>
    Public Function AccountExist(ByVal eMail As String) As Boolean

        Dim indx As Short
        Dim Pos As Short

        Dim userEmail() As String
        Dim candidateEmail() As String
        Dim Users(,) As String
        Dim iUsers As Short


        Try

            iUsers = CountUsers()

            If iUsers Then
                ReDim Users(iUsers, 4)
            Else
                Exit Function
            End If

            Using Sqlcmd As New SQLiteCommand(FTApplication.Database.Connection)

                Sqlcmd.CommandText = "SELECT email FROM FreeBusyTime"

                Pos = InStr(eMail, "@")
                If Pos = 0 Then Exit Function
                userEmail = Split(eMail, "@")

                Using Reader As SQLiteDataReader = Sqlcmd.ExecuteReader()
                    If (Reader.HasRows) Then
                        For indx = 1 To iUsers
                            Reader.Read()
                            ' A stored address without '@' is compared whole.
                            candidateEmail = Split(Reader(0).ToString(), "@")
                            If StrComp(userEmail(LBound(userEmail)), candidateEmail(LBound(candidateEmail)), vbTextCompare) = 0 Then
                                Return True
                            End If
                        Next
                    End If
                End Using
            End Using

            Return False
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Function

    ''' <summary>
    ''' Loads every Recipients row into a 1-based array, with fullname, email and folderID in
    ''' columns 1 to 3. It then adds each recipient whose folder is the default calendar and who
    ''' passes Database.ActiveRecipient, skipping any whose local part AccountExist already finds.
    ''' Unlike AddFromCalendar, this method doesn't check AutoFreeBusy.
    ''' </summary>
    Public Sub AddAllFromCalendar()
        Dim i As Short
        Dim recipients(,) As String
        Dim iUsers As Short
        Dim sEntryID As String


        Try
            ReDim recipients(0, 0)

            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT count(fullname) FROM Recipients"

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        objReader.Read()
                        iUsers = Convert.ToInt32(objReader(0))
                    End If
                End Using
            End Using

            ' An empty Recipients table exits before the array is sized or the calendar is opened.
            If iUsers = 0 Then Exit Sub
            ReDim recipients(iUsers, 3)

            Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)
                sqlCmd.CommandText = "SELECT fullname, email, folderID FROM Recipients"

                Using objReader As SQLiteDataReader = sqlCmd.ExecuteReader()
                    If (objReader.HasRows) Then
                        For i = 1 To iUsers
                            objReader.Read()
                            recipients(i, 1) = objReader(0).ToString()
                            recipients(i, 2) = objReader(1).ToString()
                            recipients(i, 3) = objReader(2).ToString()
                        Next
                    End If
                End Using
            End Using

            sEntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).EntryID

            For i = 1 To iUsers
                ' An exception for one recipient, such as a folder ID that can't be opened, skips
                ' only that recipient.
                Try
                    If (FTApplication.RDOSession.GetFolderFromID(recipients(i, 3)).EntryID = sEntryID) Then
                        If FTApplication.Database.ActiveRecipient(sEntryID, recipients(i, 2)) Then
                            If AccountExist(recipients(i, 2)) = False Then
                                AddNewUser(recipients(i, 1), recipients(i, 2), Today(), 0)
                            End If
                        End If
                    End If
                Catch
                End Try
            Next

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try


    End Sub

End Class
