''' <summary>
''' Reads and writes settings under one of three registry roots: HKCU, HKLM or HKCR. The root is
''' chosen by the last Init call and held in one field that every helper reads when it runs.
''' KeyExists and GetValue hide failures: they return False or a default instead of throwing. The
''' write and delete helpers log exceptions through FTErrorLogger. RegInit uses these helpers to
''' seed the current user's settings from HKLM or fixed defaults, and to move values out of older
''' per-title keys, switching the root back and forth as it goes.
''' </summary>
Public Class FTRegistry
    ''' <summary>
    ''' The numbers 1 to 3 only select which Microsoft.Win32.Registry root the helpers open. Only
    ''' the name of each member is compared; the number is never used.
    ''' </summary>
    Public Enum RegistryLocation As Integer
        CurrentUser = 1
        LocalMachine = 2
        ClassesRoot = 3
    End Enum

    ''' <summary>
    ''' Shared by every helper and changed only by Init. Any Init call changes where all later calls
    ''' on the same instance read and write. Callers must call Init before each group of calls that
    ''' targets a different root.
    ''' </summary>
    Private selectedRegistryLocation As RegistryLocation = RegistryLocation.CurrentUser

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The choice lasts until the next Init call. The location is not checked: a value outside the
    ''' enum is handled like LocalMachine by every helper except GetValue, which then opens no key
    ''' and returns its default.
    ''' </summary>
    Public Sub Init(ByVal location As RegistryLocation)
        selectedRegistryLocation = location
    End Sub


    ''' <summary>
    ''' Opens the key read-only under the selected root and reports whether it opened. Returning
    ''' Nothing from a Boolean function yields False in VB, so "missing" and "error" both come back
    ''' as False.
    ''' </summary>
    Public Function KeyExists(ByVal key As String) As Boolean
        ' Mono keeps "key\" and "key" as two keys; Windows reads them as one.
        key = key.TrimEnd("\"c)
        ' Any root other than CurrentUser and ClassesRoot, including an unknown value, falls
        ' through to LocalMachine.
        Try
            If selectedRegistryLocation = RegistryLocation.CurrentUser Then
                If Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key) Is Nothing Then
                    ' Nothing here is False. A key that exists but can't be opened for lack of
                    ' rights also lands in the Catch below and reads as missing.
                    Return Nothing
                Else
                    Return True
                End If
            ElseIf selectedRegistryLocation = RegistryLocation.ClassesRoot Then
                If Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(key) Is Nothing Then
                    Return Nothing
                Else
                    Return True
                End If
            Else
                If Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key) Is Nothing Then
                    Return Nothing
                Else
                    Return True
                End If
            End If

        Catch ex As Exception
            ' Swallowed with no log, so callers such as RegInit treat a failing lookup as an
            ' absent key and go on to create it.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes a key under CurrentUser, or under LocalMachine for every other location, ClassesRoot
    ''' included. Microsoft.Win32.RegistryKey.DeleteSubKey refuses a key that still has subkeys, so
    ''' callers delete children first.
    ''' </summary>
    Public Sub DeleteKey(ByVal key As String)
        Try
            If selectedRegistryLocation = RegistryLocation.CurrentUser Then
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(key)
            Else
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(key)
            End If

        Catch ex As Exception
            ' A key that is missing, still has subkeys or can't be written is logged here and left
            ' in place. The caller is not told.
            FTErrorLogger.Log(Nothing, ex.Message, "CRegistry_DeleteKey()", ex.StackTrace.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' CreateSubKey also creates every missing parent, so creating "X\default" makes "X" as well.
    ''' An existing key is opened and left unchanged.
    ''' </summary>
    Public Sub CreateKey(ByVal key As String)
        key = key.TrimEnd("\"c)
        Try

            ' As in DeleteKey, ClassesRoot is not a separate case here: every location other than
            ' CurrentUser creates the key under LocalMachine.
            If selectedRegistryLocation = RegistryLocation.CurrentUser Then
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key)
            Else
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, "CRegistry_CreateKey()", ex.StackTrace.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one named value, creating the key first if needed, under CurrentUser or else
    ''' LocalMachine. A Nothing value writes nothing and creates no key.
    ''' </summary>
    Public Sub SetValue(ByVal key As String, ByVal valueName As String, ByVal valueObject As Object, Optional ByVal valueKind As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String)
        key = key.TrimEnd("\"c)
        Try
            Dim regKey As Microsoft.Win32.RegistryKey = Nothing
            ' This check comes before any key is opened, so a Nothing value leaves the registry
            ' untouched.
            If valueObject Is Nothing Then Exit Sub
            ' The key is opened writable (second argument True). CreateSubKey is only the fallback
            ' when the key doesn't exist yet.
            If selectedRegistryLocation = RegistryLocation.CurrentUser Then
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, True)
                If regKey Is Nothing Then
                    regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key)
                End If
            Else
                regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, True)
                If regKey Is Nothing Then
                    regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key)
                End If
            End If

            ' For the default String kind the value is stored as its string form, so SetValue(k,
            ' "LogUpdates", 0) stores the text "0". For DWord the object passes through as given,
            ' so a Short 3 is stored as the number 3. IIf evaluates both branches, so
            ' CStr(valueObject) runs even for DWord.
            regKey.SetValue(valueName, IIf(valueKind = Microsoft.Win32.RegistryValueKind.String, CStr(valueObject), valueObject), valueKind)

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, "CRegistry_SetValue()", ex.StackTrace.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one value, but only when both the key and the value exist. Otherwise it returns
    ''' quietly and nothing is logged.
    ''' </summary>
    Public Sub DeleteValue(ByVal key As String, ByVal valueName As String)
        key = key.TrimEnd("\"c)
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            If selectedRegistryLocation = RegistryLocation.CurrentUser Then
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, True)
            Else
                regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, True)
            End If

            ' A missing key, or one that can't be opened writable without an exception, ends the
            ' call here.
            If regKey Is Nothing Then Exit Sub
            ' Checking first keeps RegistryKey.DeleteValue from throwing on a missing name. A
            ' value that exists but is empty still counts as present.
            If regKey.GetValue(valueName) Is Nothing Then Exit Sub
            regKey.DeleteValue(valueName)

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, "CRegistry_DeleteValue()", ex.StackTrace.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the value as text, or defaultValue when the key or value is missing or reading
    ''' fails. Unlike the writers, this handles all three roots, ClassesRoot included. The key is
    ''' opened read-only.
    ''' </summary>
    Public Function GetValue(ByVal key As String, ByVal valueName As String, Optional ByVal defaultValue As String = "") As String
        key = key.TrimEnd("\"c)
        Try
            Dim regKey As Microsoft.Win32.RegistryKey = Nothing
            ' No Case Else: an unknown location leaves regKey as Nothing, so the default is
            ' returned.
            Select Case selectedRegistryLocation
                Case RegistryLocation.CurrentUser
                    regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)

                Case RegistryLocation.LocalMachine
                    regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)

                Case RegistryLocation.ClassesRoot
                    regKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(key)

            End Select

            ' Callers choose a default that a real value can't take, such as "?" or "-1", and
            ' compare against it to tell "missing" from "present".
            If regKey Is Nothing Then Return (defaultValue)

            ' Non-string values are returned in text form: a DWord 15 comes back as "15", which is
            ' why RegInit can feed the result to Convert.ToInt32.
            Dim ans As Object = regKey.GetValue(valueName)
            If ans Is Nothing Then
                Return (defaultValue)
            Else
                Return (ans.ToString)
            End If

        Catch ex As Exception
            ' Logs before returning the default, unlike KeyExists, which returns False silently.
            FTErrorLogger.Log(Nothing, ex.Message, "CRegistry_GetValue()", ex.StackTrace.ToString)
            Return (defaultValue)
        End Try

    End Function

    ''' <summary>
    ''' Prepares the current user's settings, then returns RegistryPath &amp; "\default\". Each step
    ''' tests a CurrentUser value against a sentinel default. When the value is missing, it switches
    ''' to LocalMachine to read a machine-wide value (or a fixed fallback), switches back to
    ''' CurrentUser and writes it. On a normal return the instance is left pointing at CurrentUser.
    ''' </summary>
    Public Function RegInit() As String

        ' Every check below assumes CurrentUser unless it switches explicitly. Each switch to
        ' LocalMachine is paired with a switch back before the next CurrentUser read or write.
        Init(RegistryLocation.CurrentUser)

        ' The trailing backslash is trimmed by KeyExists, so this checks RegistryPath itself.
        If KeyExists(FTApplication.RegistryPath & "\") = False Then
            ' Creating the default subkey also creates RegistryPath, since CreateSubKey builds the
            ' missing parents.
            CreateKey(FTApplication.RegistryPath & "\default\")
            Init(RegistryLocation.LocalMachine)
            ' Read from HKLM with "" as the fallback, so a machine with no InstDir gives the user
            ' an empty string value.
            Dim tmpInstDir As String = GetValue(FTApplication.RegistryPath & "\", "InstDir", "")

            Init(RegistryLocation.CurrentUser)
            ' SetValue creates RegistryPath under CurrentUser first if it doesn't exist.
            SetValue(FTApplication.RegistryPath & "\", "InstDir", tmpInstDir)
        End If

        ' Runs even when the key already existed, so a user key that lacks InstDir or holds it
        ' empty is refilled from HKLM. On a first run where HKLM has no InstDir, this repeats the
        ' copy of "" and changes nothing.
        If GetValue(FTApplication.RegistryPath & "\", "InstDir", "") = "" Then
            Init(RegistryLocation.LocalMachine)
            Dim tmpInstDir As String = GetValue(FTApplication.RegistryPath & "\", "InstDir", "")

            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPath & "\", "InstDir", tmpInstDir)
        End If

        ' Covers users whose RegistryPath already existed but had no default subkey; the first
        ' block has already created it otherwise.
        If KeyExists(FTApplication.RegistryPath & "\default\") = False Then
            CreateKey(FTApplication.RegistryPath & "\default\")
        End If

        ' The log path is built from the user's AppData folder, for example
        ' AppData\braveBex\ShareO\ShareLite.log when Title is ShareO. ResumeJobs starts at 0 as a
        ' DWord.
        If KeyExists("Software\braveBex\ShareLite\1.0\" & FTApplication.Title & "\Settings\") = False Then
            ' Created only once per title. Because this block runs only when the Settings key is
            ' missing, existing Logs and ResumeJobs values are never overwritten.
            CreateKey("Software\braveBex\ShareLite\1.0\" & FTApplication.Title & "\Settings\")
            Dim appDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim authDir As String = appDir & "\braveBex"
            SetValue("Software\braveBex\ShareLite\1.0\" & FTApplication.Title & "\Settings\", "Logs", authDir & "\" & FTApplication.Title & "\ShareLite.log")
            ' The Integer 0 is stored as a DWord number, not as the text "0".
            SetValue("Software\braveBex\ShareLite\1.0\" & FTApplication.Title & "\Settings\", "ResumeJobs", 0, Microsoft.Win32.RegistryValueKind.DWord)
        End If

        ' An empty Lang counts as missing, the same as an absent one. Upper-casing applies to
        ' whatever HKLM holds: "de" becomes "DE", and a missing HKLM value gives "EN".
        If GetValue(FTApplication.RegistryPath & "\", "Lang", "") = "" Then
            Init(RegistryLocation.LocalMachine)
            Dim tmpLang As String = UCase(GetValue(FTApplication.RegistryPath & "\", "Lang", "EN"))

            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPath & "\", "Lang", tmpLang)
        End If

        ' The result is always written as "1" or "0", whatever text HKLM held.
        If GetValue(FTApplication.RegistryPathDefault, "AltTab", "") = "" Then
            Init(RegistryLocation.LocalMachine)
            ' Any non-zero integer becomes True: HKLM "5" gives "1", "0" gives "0", and no HKLM
            ' value uses the fallback "1". Text that isn't a number makes Convert.ToInt32 throw,
            ' and nothing in RegInit catches it.
            Dim tmpAltTab As Boolean = Convert.ToInt32(GetValue(FTApplication.RegistryPathDefault, "AltTab", "1"))

            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPathDefault, "AltTab", IIf(tmpAltTab = True, "1", "0"))
        End If

        ' Same pattern with a fallback of "1", but the number is kept rather than folded to 1 or
        ' 0.
        If GetValue(FTApplication.RegistryPathDefault, "WaitOnShutDown", "") = "" Then
            Init(RegistryLocation.LocalMachine)
            ' Convert.ToInt32 returns an Integer, which is narrowed into the Short. The result is
            ' written back as text, so HKLM "2" becomes the user string "2".
            Dim tmpWaitOnShutDown As Short = Convert.ToInt32(GetValue(FTApplication.RegistryPathDefault, "WaitOnShutDown", "1"))

            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPathDefault, "WaitOnShutDown", tmpWaitOnShutDown.ToString)
        End If

        ' "?" is the missing marker here, so a stored empty string counts as present and is kept.
        ' The only source is the fixed "5000", stored as text; HKLM is not read.
        If GetValue(FTApplication.RegistryPath & "\", "SendFileSize", "?") = "?" Then
            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPath & "\", "SendFileSize", "5000")
        End If

        ' "-1" is the missing marker, so a user value of "0" is kept. Only an absent value, or one
        ' stored literally as "-1", is reseeded.
        If GetValue(FTApplication.RegistryPathDefault, "BackupDuringMerge", "-1") = "-1" Then
            Init(RegistryLocation.LocalMachine)
            Dim tmpBackup As Short = 0
            ' The fallback "1" applies when HKLM lacks the value as well.
            tmpBackup = Convert.ToInt32(GetValue(FTApplication.RegistryPathDefault, "BackupDuringMerge", "1"))

            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPathDefault, "BackupDuringMerge", tmpBackup.ToString)
        End If


        ' Same seeding as BackupDuringMerge, with a fallback of 15.
        If GetValue(FTApplication.RegistryPathDefault, "SafeMergeLimit", "-1") = "-1" Then
            Init(RegistryLocation.LocalMachine)
            Dim tmpLimit As Short = 0
            tmpLimit = Convert.ToInt32(GetValue(FTApplication.RegistryPathDefault, "SafeMergeLimit", "15"))

            Init(RegistryLocation.CurrentUser)
            ' The Short goes through SetValue's default String kind, so 15 is stored as the text
            ' "15".
            SetValue(FTApplication.RegistryPathDefault, "SafeMergeLimit", tmpLimit)
        End If


        ' The value is copied as plain text with no parsing, falling back to "1".
        If GetValue(FTApplication.RegistryPath & "\default\", "ManageDuplicates", "") = "" Then
            Init(RegistryLocation.LocalMachine)
            Dim tmpManageDuplicates As String = GetValue(FTApplication.RegistryPath & "\default\", "ManageDuplicates", "1")

            Init(RegistryLocation.CurrentUser)
            SetValue(FTApplication.RegistryPath & "\default\", "ManageDuplicates", tmpManageDuplicates)
        End If

        ' Only CurrentUser is involved. The 0 is stored as the text "0" because the default value
        ' kind is String.
        If GetValue(FTApplication.RegistryPath & "\default\", "LogUpdates", "") = "" Then
            SetValue(FTApplication.RegistryPath & "\default\", "LogUpdates", 0)
        End If


        ' The stored text is parsed as an integer and compared with -1, so only an absent value
        ' triggers the write. The 1 is stored as the text "1".
        If Convert.ToInt32(GetValue(FTApplication.RegistryPathDefault, "CheckAttachments", "-1")) = "-1" Then
            SetValue(FTApplication.RegistryPathDefault, "CheckAttachments", 1)
        End If

        ' The three title blocks below follow the same pattern and run only when their own old key
        ' exists. The HKLM pass copies values and deletes the old key; then the HKCU pass does the
        ' same in the user hive.
        If FTApplication.Title = "ShareO" Then
            ' The whole HKLM pass runs under LocalMachine, so the SetValue calls below write into
            ' RegistryPath under HKLM, not HKCU.
            Init(RegistryLocation.LocalMachine)
            If KeyExists("Software\braveBex\ShareOutlook\") Then
                Dim tmpCompanyName As String = GetValue("Software\braveBex\ShareOutlook\", "CompanyName", "?")
                Dim tmpUserName As String = GetValue("Software\braveBex\ShareOutlook\", "UserName", "?")
                ' The string result is converted to Short on assignment. A stored "3" becomes 3,
                ' and the missing marker "-1" becomes -1, which the test further down compares
                ' against.
                Dim tmpLogClass As Short = GetValue("Software\braveBex\ShareOutlook\", "LogClass", "-1")
                Dim tmpLogLevel As Short = GetValue("Software\braveBex\ShareOutlook\", "LogLevel", "-1")
                Dim tmpDat0 As String = GetValue("Software\braveBex\ShareOutlook\", "dat[0]", "?")
                Dim tmpDat1 As String = GetValue("Software\braveBex\ShareOutlook\", "dat[1]", "?")
                Dim tmpDat2 As String = GetValue("Software\braveBex\ShareOutlook\", "dat[2]", "?")
                Dim tmpDat3 As String = GetValue("Software\braveBex\ShareOutlook\", "dat[3]", "?")
                Dim tmpCLSID As String = GetValue("Software\braveBex\ShareOutlook\", "CLSID", "?")
                Dim tmpGUID As String = GetValue("Software\braveBex\ShareOutlook\", "GUID", "?")
                Dim tmpNoShowWelcome As Short = GetValue("Software\braveBex\ShareOutlook\", "NoShowWelcome", "-1")

                ' The "?" marker means a value is copied only when it existed in the old key;
                ' existing values under RegistryPath are overwritten.
                If tmpCompanyName <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "CompanyName", tmpCompanyName)
                End If

                If tmpUserName <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "UserName", tmpUserName)
                End If

                ' The Short -1 is compared with "-1" after conversion, so only a real value is
                ' written, and it is written as a DWord: stored "3" becomes DWord 3.
                If tmpLogClass <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "LogClass", tmpLogClass, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If tmpLogLevel <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "LogLevel", tmpLogLevel, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If tmpDat0 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[0]", tmpDat0)
                End If

                If tmpDat1 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[1]", tmpDat1)
                End If

                If tmpDat2 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[2]", tmpDat2)
                End If

                If tmpDat3 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[3]", tmpDat3)
                End If

                If tmpCLSID <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "CLSID", tmpCLSID)
                End If

                If tmpGUID <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "GUID", tmpGUID)
                End If

                If tmpNoShowWelcome <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "NoShowWelcome", tmpNoShowWelcome, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                ' The default subkey goes first because DeleteSubKey can't remove a key that still
                ' has subkeys.
                If KeyExists("Software\braveBex\ShareOutlook\default\") Then
                    DeleteKey("Software\braveBex\ShareOutlook\default\")
                End If

                ' Failures here, for example no write access to HKLM, are logged by DeleteKey and
                ' leave the old key in place. The next RegInit call then copies its values again.
                DeleteKey("Software\braveBex\ShareOutlook\")

            End If

            ' Switches to the user hive for the second pass. The HKLM pass above may have changed
            ' nothing if the old key was absent there.
            Init(RegistryLocation.CurrentUser)
            ' User-level settings come from this old key: MyDir at the top level and the UI values
            ' from its default subkey.
            If KeyExists("Software\braveBex\ShareOutlook\") Then
                Dim tmpMyDir As String = GetValue("Software\braveBex\ShareOutlook\", "MyDir", "?")
                Dim tmpLaunchedBy As String
                Dim tmpButtons As String
                Dim tmpRecUpdates As String
                Dim tmpSafeMode As String
                Dim tmpSendReceive As String

                ' When the old key has no MyDir, it is set to AppData\braveBex\ShareOutlook\.
                If tmpMyDir <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "MyDir", tmpMyDir)
                Else
                    Dim appDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                    Dim authDir As String = appDir & "\braveBex"
                    If authDir <> "" Then
                        SetValue(FTApplication.RegistryPath & "\", "MyDir", authDir & "\ShareOutlook\")
                    End If
                End If

                ' With or without the trailing backslash, KeyExists trims it, so this is the same
                ' key deleted below.
                If KeyExists("Software\braveBex\ShareOutlook\default") Then
                    tmpLaunchedBy = GetValue("Software\braveBex\ShareOutlook\default", "LaunchedBy", "?")
                    tmpButtons = GetValue("Software\braveBex\ShareOutlook\default", "buttons", "?")
                    tmpRecUpdates = GetValue("Software\braveBex\ShareOutlook\default", "DoNotReceiveUpdates", "?")
                    tmpSafeMode = GetValue("Software\braveBex\ShareOutlook\default", "SafeMode", "?")
                    tmpSendReceive = GetValue("Software\braveBex\ShareOutlook\default", "SendReceive", "?")

                    If tmpLaunchedBy <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "LaunchedBy", tmpLaunchedBy)
                    End If

                    If tmpButtons <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "buttons", tmpButtons)
                    End If

                    ' When the old key has DoNotReceiveUpdates, the value is removed from the new
                    ' default key instead of copied. When the old key lacks it, the new key keeps
                    ' whatever it holds.
                    If tmpRecUpdates <> "?" Then
                        DeleteValue(FTApplication.RegistryPath & "\default\", "DoNotReceiveUpdates")
                    End If

                    If tmpSafeMode <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "SafeMode", tmpSafeMode)
                    End If

                    If tmpSendReceive <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "SendReceive", tmpSendReceive)
                    End If

                    ' Deleted before its parent, as DeleteSubKey requires.
                    DeleteKey("Software\braveBex\ShareOutlook\default\")
                End If

                ' The old parent key is removed only after its default subkey; if that earlier
                ' delete failed, this one fails too and both are logged.
                DeleteKey("Software\braveBex\ShareOutlook\")

            End If


        End If

        ' Same two-pass migration as the ShareO block, reading from the Contacts4Outlook key
        ' instead.
        If FTApplication.Title = "ShareContacts" Then
            Init(RegistryLocation.LocalMachine)
            If KeyExists("Software\braveBex\Contacts4Outlook\") Then
                Dim tmpCompanyName As String = GetValue("Software\braveBex\Contacts4Outlook\", "CompanyName", "?")
                Dim tmpUserName As String = GetValue("Software\braveBex\Contacts4Outlook\", "UserName", "?")
                Dim tmpLogClass As Short = GetValue("Software\braveBex\Contacts4Outlook\", "LogClass", "-1")
                Dim tmpLogLevel As Short = GetValue("Software\braveBex\Contacts4Outlook\", "LogLevel", "-1")
                Dim tmpDat0 As String = GetValue("Software\braveBex\Contacts4Outlook\", "dat[0]", "?")
                Dim tmpDat1 As String = GetValue("Software\braveBex\Contacts4Outlook\", "dat[1]", "?")
                Dim tmpDat2 As String = GetValue("Software\braveBex\Contacts4Outlook\", "dat[2]", "?")
                Dim tmpDat3 As String = GetValue("Software\braveBex\Contacts4Outlook\", "dat[3]", "?")
                Dim tmpCLSID As String = GetValue("Software\braveBex\Contacts4Outlook\", "CLSID", "?")
                Dim tmpGUID As String = GetValue("Software\braveBex\Contacts4Outlook\", "GUID", "?")
                Dim tmpNoShowWelcome As Short = GetValue("Software\braveBex\Contacts4Outlook\", "NoShowWelcome", "-1")

                If tmpCompanyName <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "CompanyName", tmpCompanyName)
                End If

                If tmpUserName <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "UserName", tmpUserName)
                End If

                If tmpLogClass <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "LogClass", tmpLogClass, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If tmpLogLevel <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "LogLevel", tmpLogLevel, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If tmpDat0 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[0]", tmpDat0)
                End If

                If tmpDat1 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[1]", tmpDat1)
                End If

                If tmpDat2 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[2]", tmpDat2)
                End If

                If tmpDat3 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[3]", tmpDat3)
                End If

                If tmpCLSID <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "CLSID", tmpCLSID)
                End If

                If tmpGUID <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "GUID", tmpGUID)
                End If

                If tmpNoShowWelcome <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "NoShowWelcome", tmpNoShowWelcome, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If KeyExists("Software\braveBex\Contacts4Outlook\default\") Then
                    DeleteKey("Software\braveBex\Contacts4Outlook\default\")
                End If

                DeleteKey("Software\braveBex\Contacts4Outlook\")

            End If

            Init(RegistryLocation.CurrentUser)
            If KeyExists("Software\braveBex\Contacts4Outlook\") Then
                Dim tmpMyDir As String = GetValue("Software\braveBex\Contacts4Outlook\", "MyDir", "?")
                Dim tmpLaunchedBy As String
                Dim tmpButtons As String
                Dim tmpRecUpdates As String
                Dim tmpSafeMode As String
                Dim tmpSendReceive As String

                ' The fallback MyDir is AppData\braveBex\Contacts4Outlook\.
                If tmpMyDir <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "MyDir", tmpMyDir)
                Else
                    Dim appDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                    Dim authDir As String = appDir & "\braveBex"
                    If authDir <> "" Then
                        SetValue(FTApplication.RegistryPath & "\", "MyDir", authDir & "\Contacts4Outlook\")
                    End If
                End If

                If KeyExists("Software\braveBex\Contacts4Outlook\default") Then
                    tmpLaunchedBy = GetValue("Software\braveBex\Contacts4Outlook\default", "LaunchedBy", "?")
                    tmpButtons = GetValue("Software\braveBex\Contacts4Outlook\default", "buttons", "?")
                    tmpRecUpdates = GetValue("Software\braveBex\Contacts4Outlook\default", "DoNotReceiveUpdates", "?")
                    tmpSafeMode = GetValue("Software\braveBex\Contacts4Outlook\default", "SafeMode", "?")
                    tmpSendReceive = GetValue("Software\braveBex\Contacts4Outlook\default", "SendReceive", "?")

                    If tmpLaunchedBy <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "LaunchedBy", tmpLaunchedBy)
                    End If

                    If tmpButtons <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "buttons", tmpButtons)
                    End If

                    If tmpRecUpdates <> "?" Then
                        DeleteValue(FTApplication.RegistryPath & "\default\", "DoNotReceiveUpdates")
                    End If

                    If tmpSafeMode <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "SafeMode", tmpSafeMode)
                    End If

                    If tmpSendReceive <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "SendReceive", tmpSendReceive)
                    End If

                    DeleteKey("Software\braveBex\Contacts4Outlook\default\")
                End If

                DeleteKey("Software\braveBex\Contacts4Outlook\")

            End If


        End If

        ' Same two-pass migration again, for the Calendar4Outlook key. Title matching is exact, so
        ' at most one of the three blocks runs.
        If FTApplication.Title = "ShareCalendar" Then
            Init(RegistryLocation.LocalMachine)
            If KeyExists("Software\braveBex\Calendar4Outlook\") Then
                Dim tmpCompanyName As String = GetValue("Software\braveBex\Calendar4Outlook\", "CompanyName", "?")
                Dim tmpUserName As String = GetValue("Software\braveBex\Calendar4Outlook\", "UserName", "?")
                Dim tmpLogClass As Short = GetValue("Software\braveBex\Calendar4Outlook\", "LogClass", "-1")
                Dim tmpLogLevel As Short = GetValue("Software\braveBex\Calendar4Outlook\", "LogLevel", "-1")
                Dim tmpDat0 As String = GetValue("Software\braveBex\Calendar4Outlook\", "dat[0]", "?")
                Dim tmpDat1 As String = GetValue("Software\braveBex\Calendar4Outlook\", "dat[1]", "?")
                Dim tmpDat2 As String = GetValue("Software\braveBex\Calendar4Outlook\", "dat[2]", "?")
                Dim tmpDat3 As String = GetValue("Software\braveBex\Calendar4Outlook\", "dat[3]", "?")
                Dim tmpCLSID As String = GetValue("Software\braveBex\Calendar4Outlook\", "CLSID", "?")
                Dim tmpGUID As String = GetValue("Software\braveBex\Calendar4Outlook\", "GUID", "?")
                Dim tmpNoShowWelcome As Short = GetValue("Software\braveBex\Calendar4Outlook\", "NoShowWelcome", "-1")

                If tmpCompanyName <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "CompanyName", tmpCompanyName)
                End If

                If tmpUserName <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "UserName", tmpUserName)
                End If

                If tmpLogClass <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "LogClass", tmpLogClass, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If tmpLogLevel <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "LogLevel", tmpLogLevel, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If tmpDat0 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[0]", tmpDat0)
                End If

                If tmpDat1 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[1]", tmpDat1)
                End If

                If tmpDat2 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[2]", tmpDat2)
                End If

                If tmpDat3 <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "dat[3]", tmpDat3)
                End If

                If tmpCLSID <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "CLSID", tmpCLSID)
                End If

                If tmpGUID <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "GUID", tmpGUID)
                End If

                If tmpNoShowWelcome <> "-1" Then
                    SetValue(FTApplication.RegistryPath & "\", "NoShowWelcome", tmpNoShowWelcome, Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If KeyExists("Software\braveBex\Calendar4Outlook\default\") Then
                    DeleteKey("Software\braveBex\Calendar4Outlook\default\")
                End If

                DeleteKey("Software\braveBex\Calendar4Outlook\")

            End If

            Init(RegistryLocation.CurrentUser)
            If KeyExists("Software\braveBex\Calendar4Outlook\") Then
                Dim tmpMyDir As String = GetValue("Software\braveBex\Calendar4Outlook\", "MyDir", "?")
                Dim tmpLaunchedBy As String
                Dim tmpButtons As String
                Dim tmpRecUpdates As String
                Dim tmpSafeMode As String
                Dim tmpSendReceive As String

                ' The fallback MyDir is AppData\braveBex\Calendar4Outlook\.
                If tmpMyDir <> "?" Then
                    SetValue(FTApplication.RegistryPath & "\", "MyDir", tmpMyDir)
                Else
                    Dim appDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                    Dim authDir As String = appDir & "\braveBex"
                    If authDir <> "" Then
                        SetValue(FTApplication.RegistryPath & "\", "MyDir", authDir & "\Calendar4Outlook\")
                    End If
                End If

                If KeyExists("Software\braveBex\Calendar4Outlook\default") Then
                    tmpLaunchedBy = GetValue("Software\braveBex\Calendar4Outlook\default", "LaunchedBy", "?")
                    tmpButtons = GetValue("Software\braveBex\Calendar4Outlook\default", "buttons", "?")
                    tmpRecUpdates = GetValue("Software\braveBex\Calendar4Outlook\default", "DoNotReceiveUpdates", "?")
                    tmpSafeMode = GetValue("Software\braveBex\Calendar4Outlook\default", "SafeMode", "?")
                    tmpSendReceive = GetValue("Software\braveBex\Calendar4Outlook\default", "SendReceive", "?")

                    If tmpLaunchedBy <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "LaunchedBy", tmpLaunchedBy)
                    End If

                    If tmpButtons <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "buttons", tmpButtons)
                    End If

                    If tmpRecUpdates <> "?" Then
                        DeleteValue(FTApplication.RegistryPath & "\default\", "DoNotReceiveUpdates")
                    End If

                    If tmpSafeMode <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "SafeMode", tmpSafeMode)
                    End If

                    If tmpSendReceive <> "?" Then
                        SetValue(FTApplication.RegistryPath & "\default\", "SendReceive", tmpSendReceive)
                    End If

                    DeleteKey("Software\braveBex\Calendar4Outlook\default\")
                End If

                DeleteKey("Software\braveBex\Calendar4Outlook\")

            End If

        End If

        ' The returned path always ends in a backslash. Callers get the key RegInit created above.
        Dim tmpStr As String = FTApplication.RegistryPath & "\default\"
        Return tmpStr
    End Function

End Class
