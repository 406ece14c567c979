' Wraps one SQLite database file that stores per-folder sharing settings, recipients, passwords,
' resend filters, ID mappings and an update log, and keeps that data in step with the ShareLite
' session and the Redemption RDO session held by FTApplication. The constructor creates the file
' and its schema on first use; after that every method goes through the lazily opened Connection
' property, so one open connection is shared until Dispose. GeneralINFO rows are the hub: flags,
' rights, the updateable state, correspondent IDs, universal IDs and folder passwords are all
' keyed by a folder's entry ID or its universal ID. Flag reads can be served from a snapshot taken
' by PushFlags, which SetFlag and SetFlags clear. Update logging has two phases: LogEntryStart
' inserts a placeholder row, and LogEntryEnd later fills it in or discards leftover placeholders.
Imports System.Data.SQLite
Imports System.IO
Imports System.ComponentModel
Imports Redemption
Public Class FTDatabase
  Implements IDisposable
  ''' <summary>
  ''' Bit mask stored as a folder's flags when a GeneralINFO row is inserted without explicit flags.
  ''' GetFlags returns it when a folder has no row, and PopFlag substitutes it when a cached value
  ''' is 0. A single flag is read as bit flagNr - 1 of this value.
  ''' </summary>
  Public Const DefaultFlags As Long = 13428
  'Db Path
  Dim _dbPath As String
  ''' <summary>
  ''' Full path of the database file as resolved by FileInfo in the constructor. It stays Nothing
  ''' when schema creation fails there.
  ''' </summary>
  Public ReadOnly Property DatabasePath() As String
    Get
      Return _dbPath
    End Get
  End Property
  'Connection string
  Dim _connectionString As String
  'The connection
  Dim _connection As SQLiteConnection
  ''' <summary>
  ''' Opens lazily. The first access creates the connection from _connectionString, and any access
  ''' that finds it not open reopens it, so callers never open it themselves. Because the connection
  ''' string sets FailIfMissing, opening throws when the file is gone rather than creating an empty
  ''' database without tables. All methods share this one instance, and Dispose releases it.
  ''' </summary>
  Public ReadOnly Property Connection() As SQLiteConnection
    Get
      If _connection Is Nothing Then
        _connection = New SQLiteConnection(_connectionString)
      End If

      If _connection.State <> ConnectionState.Open Then
        _connection.Open()
      End If

      Return _connection
    End Get
  End Property
  'db flags
  Dim _flags As Dictionary(Of String, Long)
  ''' <summary>
  ''' Optional in-memory snapshot that maps folderID to flags; PushFlags fills it and PopFlag reads
  ''' it. SetFlag and SetFlags set it to Nothing before writing, so later PopFlag calls fall back to
  ''' the database instead of returning stale bits.
  ''' </summary>
  Public Property Flags() As Dictionary(Of String, Long)
    Get
      Return _flags
    End Get
    Set(ByVal value As Dictionary(Of String, Long))
      _flags = value
    End Set
  End Property
  'Constructor
  Public Sub New(ByVal DBPath As String)
    ' FileInfo resolves a relative path to FullName, and that full path is what gets stored and
    ' used in the connection string.
    Dim DBFile As New FileInfo(DBPath)
    Dim DBDir As DirectoryInfo = DBFile.Directory

    ' Only a missing file triggers schema creation; an existing file is opened as it is. If
    ' createDB returns False, the constructor exits early and leaves both the path and the
    ' connection string unset.
    If Not DBFile.Exists Then
      If Not DBDir.Exists Then
        DBDir.Create()
      End If
      If Not createDB(DBFile.FullName) Then Exit Sub
    End If
    _dbPath = DBFile.FullName
    'Set the connection string to use UTF16 encoding, and the specified file
    _connectionString = "Data Source=" + _dbPath + ";UseUTF16Encoding=True;FailIfMissing=True;Pooling=True"
    'Test the connection to make sure we can get access to our file
    Dim tmp = Connection
  End Sub
  ''' <summary>
  ''' Creates all fourteen tables inside one transaction. If any CREATE fails, the transaction is
  ''' rolled back, the error is logged, and the method returns False without running the follow-up
  ''' steps. On success it archives an older sharelite.mdb and runs title-dependent setup for
  ''' free/busy and the shared documents folder before returning True.
  ''' </summary>
  Private Function createDB(ByVal DBPath As String) As Boolean
    ' Unlike the main connection string, this one has no FailIfMissing, so opening it creates the
    ' file. UseUTF16Encoding matches the main connection, so the file is created with the same
    ' text encoding it is later opened with.
    Using conn As New SQLiteConnection("Data Source=" + DBPath + ";UseUTF16Encoding=True;Pooling=True")
      conn.Open()
      Using tran As SQLiteTransaction = conn.BeginTransaction()
        Using command As New SQLiteCommand(conn)
          Try
            ' Every column is NOT NULL with a default. Inserts that name only some columns, as
            ' FolderID_AddCor and SetFlags do, therefore still produce complete rows filled with
            ' empty strings or 0.
            command.CommandText = "CREATE TABLE CategoryFilters (JobID TEXT NOT NULL DEFAULT '',Category TEXT NOT NULL DEFAULT '')"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE FreeBusyTime (FullName TEXT NOT NULL DEFAULT '',Email TEXT NOT NULL DEFAULT '',LastUpdate TEXT NOT NULL DEFAULT '',ShareType INTEGER NOT NULL DEFAULT 0,PRIMARY KEY (FullName, Email))"
            command.ExecuteNonQuery()
            ' GeneralINFO holds the per-folder row keyed by entry ID. Its columns: flags is the
            ' bit mask read by GetFlag; readonly holds a CRecipient.eRights value; updateable is 0
            ' or 1; corfoldID links to a correspondent folder; universalID is the ID used by
            ' Security and the ShareLite session.
            command.CommandText = "CREATE TABLE GeneralINFO (folderID TEXT NOT NULL DEFAULT '',corfoldID TEXT NOT NULL DEFAULT '',updateable INTEGER NOT NULL DEFAULT 0,import INTEGER NOT NULL DEFAULT 0,readonly INTEGER NOT NULL DEFAULT 0,flags INTEGER NOT NULL DEFAULT 0,storeID TEXT NOT NULL DEFAULT '',universalID TEXT NOT NULL DEFAULT '',AskForDelete INTEGER NOT NULL DEFAULT 0,path TEXT NOT NULL DEFAULT '',PRIMARY KEY (folderID, storeID, universalID))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE ID_Changes (ID1 TEXT NOT NULL DEFAULT '',ID2 TEXT NOT NULL DEFAULT '',SenderEmail TEXT NOT NULL DEFAULT '')"
            command.ExecuteNonQuery()
            ' The LogEntries primary key spans almost every column, so the same item can be logged
            ' many times as long as the action, dates, modifier or info differ. itemId first holds
            ' a universal ID, and LogEntryEnd replaces it with the item's entry ID.
            command.CommandText = "CREATE TABLE LogEntries (itemId TEXT NOT NULL DEFAULT '',storeId TEXT NOT NULL DEFAULT '',subject TEXT NOT NULL DEFAULT '',itemType INTEGER NOT NULL DEFAULT 0,folderId TEXT NOT NULL DEFAULT '',action INTEGER NOT NULL DEFAULT 0,modificationDate TEXT NOT NULL DEFAULT '',sentDate TEXT NOT NULL DEFAULT '',modifierId TEXT NOT NULL DEFAULT '',info TEXT NOT NULL DEFAULT '',PRIMARY KEY (itemId, storeId, subject, folderId, action, modificationDate, sentDate, modifierId, info))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE LogFolders (folderId TEXT NOT NULL DEFAULT '',storeId TEXT NOT NULL DEFAULT '',name TEXT NOT NULL DEFAULT '',folderType INTEGER NOT NULL DEFAULT 0,path TEXT NOT NULL DEFAULT '',PRIMARY KEY (folderId, storeId))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE LogModifiers (modifierId TEXT NOT NULL DEFAULT '',fullName TEXT NOT NULL DEFAULT '',PRIMARY KEY (modifierId, fullName))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE NewUpdates (FolderID TEXT NOT NULL DEFAULT '',UpdateTime TEXT NOT NULL DEFAULT '',StoreID TEXT NOT NULL DEFAULT '',PRIMARY KEY (folderID, StoreID))"
            command.ExecuteNonQuery()
            ' PCinfo is used as a single-row table: GetMyGUID, AddMasterPassword and
            ' RemoveMasterPassword only read or write its first row.
            command.CommandText = "CREATE TABLE PCinfo (GUID TEXT NOT NULL DEFAULT '',MasterPWD TEXT NOT NULL DEFAULT '',PRIMARY KEY (GUID, MasterPWD))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE Recipients (fullname TEXT NOT NULL DEFAULT '',email TEXT NOT NULL DEFAULT '',lastupdated TEXT NOT NULL DEFAULT '',lastreceived TEXT NOT NULL DEFAULT '',bool INTEGER NOT NULL DEFAULT 0,status INTEGER NOT NULL DEFAULT 0,folderID TEXT NOT NULL DEFAULT '',FirstShared TEXT NOT NULL DEFAULT '',StatusChanged TEXT NOT NULL DEFAULT '',PRIMARY KEY (fullname, email, folderID))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE ResendFilters (JobID TEXT NOT NULL DEFAULT '',DefaultItemType INTEGER NOT NULL DEFAULT 0,FilterByModified INTEGER NOT NULL DEFAULT 0,ChangedFrom TEXT NOT NULL DEFAULT '',FilterByStatus INTEGER NOT NULL DEFAULT 0,Completed INTEGER NOT NULL DEFAULT 0,NotStarted INTEGER NOT NULL DEFAULT 0,InProgress INTEGER NOT NULL DEFAULT 0,Deferred INTEGER NOT NULL DEFAULT 0,OnlyFuture INTEGER NOT NULL DEFAULT 0,FilterBySenders INTEGER NOT NULL DEFAULT 0,FilterByCategories INTEGER NOT NULL DEFAULT 0,Include INTEGER NOT NULL DEFAULT 0,DoNotSendAtt INTEGER NOT NULL DEFAULT 0,InFuture TEXT NOT NULL DEFAULT '')"
            command.ExecuteNonQuery()
            ' Security maps a folder's universalID, stored in column ID, to its encrypted
            ' password. IsEncrypted and GetFolderPassword join it to GeneralINFO on that column.
            command.CommandText = "CREATE TABLE Security (ID TEXT NOT NULL DEFAULT '',pwd TEXT NOT NULL DEFAULT '',PRIMARY KEY (ID, pwd))"
            command.ExecuteNonQuery()
            command.CommandText = "CREATE TABLE SenderFilters (JobID TEXT NOT NULL DEFAULT '',Sender TEXT NOT NULL DEFAULT '',PRIMARY KEY (JobID, Sender))"
            command.ExecuteNonQuery()
            ' UserInfo caches the detected mail, name and account for GetMyMailMyName, which reads
            ' only its first row.
            command.CommandText = "CREATE TABLE UserInfo (MyMail TEXT NOT NULL DEFAULT '',MyName TEXT NOT NULL DEFAULT '',Account TEXT NOT NULL DEFAULT '',PRIMARY KEY (MyMail))"
            command.ExecuteNonQuery()

            ' Commit is reached only when every CREATE succeeded; the catch rolls back, so a
            ' partial schema is never committed.
            tran.Commit()
          Catch ex As Exception
            Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            tran.Rollback()
            Return False
          End Try
        End Using
      End Using
    End Using
    ' Runs only after a successful commit, because the catch returns before this point.
    Call CheckShareLiteDB(DBPath)
    ' Free/busy setup runs for two application titles; the shared documents folder is added for
    ' only one of them.
    If FTApplication.Title = "ShareO" Or FTApplication.Title = "ShareCalendar" Then
      Dim lFreeBusy As New FTFreeBusy
      lFreeBusy.MakeOutlookDoVFB()
    End If
    If FTApplication.Title = "ShareO" Then
      AddSharedDocumentsFolder()
    End If
    Return True
  End Function
  ''' <summary>
  ''' Confirms that a cached mail address still belongs to one of the session's accounts. Accounts
  ''' are walked by 1-based index as late-bound objects. HTTP accounts match when the address occurs
  ''' anywhere in SendStamp; every other type except LDAP matches on a case-insensitive SMTPAddress
  ''' comparison. Errors while reading an account or its address are swallowed; False means no
  ''' account matched.
  ''' </summary>
  Private Function CheckAccount(ByVal sMail As String) As Boolean
    Dim iCount, i As Integer
    Dim Account As Object = Nothing
    iCount = FTApplication.RDOSession.Accounts.Count
    For i = 1 To iCount
      Try
        Account = FTApplication.RDOSession.Accounts.Item(i)
      Catch
      End Try

      If Account.AccountType = Redemption.rdoAccountType.atHTTP Then
        ' InStr returns a 1-based position or 0, so any nonzero position counts as a match. For
        ' example, "me@x" inside a stamp "Me <me@x>" is found at position 5 and returns True.
        If InStr(Account.SendStamp, sMail) Then Return True
      ElseIf Account.AccountType <> Redemption.rdoAccountType.atLDAP And Account.AccountType <> Redemption.rdoAccountType.atHTTP Then
        Try
          If StrComp(Account.SMTPAddress, sMail, CompareMethod.Text) = 0 Then Return True
        Catch
        End Try
      End If
    Next

    Return False
  End Function
  'gets the flags from the database
  Public Function GetFlags(ByVal folderID As String) As Integer
    Dim iFlags As Integer = 0

    If folderID.Length = 0 Then Return 0

    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT flags FROM GeneralINFO WHERE folderID = @folderID"
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        ' Only the first matching row is read, so if several stores hold the same folder ID, the
        ' first row's flags are used.
        If reader.HasRows Then
          reader.Read()
          Return Convert.ToInt32(reader(0))
        End If
      End Using
    End Using
    Return CInt(DefaultFlags)
  End Function
  'gets a specific flag from the database based on the flag number
  Public Function GetFlag(ByVal folderID As String, ByVal flagNr As Short) As Boolean
    If folderID.Length = 0 Then Return False

    Dim tmpFlags As Integer = Me.GetFlags(folderID)
    For iX As Integer = 1 To flagNr - 1
      tmpFlags = tmpFlags \ 2
    Next
    Return tmpFlags Mod 2 = 1
  End Function
  'sets a specific flag into the database based on the flag number
  Public Sub SetFlag(ByVal folderID As String, ByVal StoreID As String, ByVal flagNr As Short, ByVal flag As Boolean)
    If folderID.Length = 0 Then Exit Sub
    ' Clears the PushFlags snapshot before the write so PopFlag cannot return the old value
    ' afterwards.
    Flags = Nothing
    Dim tmpBool As Boolean = Me.GetFlag(folderID, flagNr)
    Dim tmpFlags As Integer

    If tmpBool <> flag Then
      tmpFlags = Me.GetFlags(folderID)
      If flag = True Then
        ' 2 ^ n yields a Double, and assigning the sum back to the Integer converts it. The result
        ' is exact for whole powers of two within Integer range.
        tmpFlags = tmpFlags + (2 ^ (flagNr - 1))
      Else
        tmpFlags = tmpFlags - (2 ^ (flagNr - 1))
      End If
      ' StoreID only matters to SetFlags when the folder has no row yet and one has to be
      ' inserted.
      Me.SetFlags(folderID, StoreID, tmpFlags)
    End If
  End Sub
  ' Changes the flag for the specified folder
  Public Sub SetFlags(ByVal folderID As String, ByVal StoreID As String, ByVal flags As Integer)

    ' New Boolean starts as False, so the update path is taken unless the count finds no row.
    Dim bInsert As New Boolean

      Me.Flags = Nothing

      Using command As New SQLiteCommand(Connection)
        ' The same command object is later re-pointed at UPDATE or INSERT, and the @folderID
        ' parameter added here serves whichever statement runs.
        command.CommandText = "SELECT COUNT(*) FROM GeneralINFO WHERE folderID = @folderID"
        command.Parameters.Add("@folderID", DbType.String).Value = folderID
        Using da As New SQLiteDataAdapter(command)
          Using myDs As DataTable = New DataTable
            da.Fill(myDs)

            ' COUNT(*) always yields one row, so a count of 0 is what normally selects the insert;
            ' the outer Else covers an empty result as well.
            If myDs.Rows.Count > 0 Then
              Dim r As DataRow = myDs.Rows(0)
              If Convert.ToInt32(r(0)) > 0 Then
                command.CommandText = "UPDATE GeneralINFO SET flags = @flags WHERE folderID = @folderID"
                command.Parameters.Add("@flags", DbType.Int32).Value = flags
              Else
                bInsert = True
              End If
            Else
              bInsert = True
            End If
          End Using
        End Using
        If bInsert Then
          ' A new row gets a fresh GUID as universalID plus the given StoreID. The unlisted
          ' columns AskForDelete and path take their table defaults.
          command.CommandText = "INSERT INTO GeneralINFO (folderID, corfoldID, updateable, import, readonly, flags, storeID, universalID) VALUES (@folderID,'', 0, 0, 0, @flags, @storeID, @universalID)"
          command.Parameters.Add("@flags", DbType.Int32).Value = flags
          command.Parameters.Add("@storeID", DbType.String).Value = StoreID
          command.Parameters.Add("@universalID", DbType.String).Value = FTHelper.CreateGUID()
        End If
        command.ExecuteNonQuery()
      End Using
  End Sub
  'check whether our folder rights correspond with the specified rights in the database
  Public Function IsFolderRights(ByVal folderID As String, ByVal Rights As CRecipient.eRights) As Boolean
    If folderID.Length = 0 Then Return False
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT COUNT(*) FROM GeneralINFO WHERE folderID = @folderID AND readonly = @rights"
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      command.Parameters.Add("@rights", DbType.Int32).Value = Convert.ToInt32(Rights)
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          If Convert.ToInt32(reader(0)) > 0 Then Return True
        End If
      End Using
    End Using
    Return False
  End Function
  'set the Folder Rights for the specified folder
  Public Sub SetFolderRights(ByVal folderID As String, ByVal StoreID As String, ByVal Rights As CRecipient.eRights)
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "UPDATE GeneralINFO SET readonly = @rights WHERE folderID = @folderID"
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      command.Parameters.Add("@rights", DbType.Int32).Value = Convert.ToInt32(Rights)
      command.ExecuteNonQuery()
    End Using
  End Sub
  'Get the updateable attribute for the folder
  Public Function GetUpdateable(ByVal folderID As String) As Boolean
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT COUNT(*) FROM GeneralINFO WHERE folderID = @folderID AND updateable = 1"
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          If Convert.ToInt32(reader(0)) > 0 Then Return True
        End If
      End Using
    End Using
    Return False
  End Function
  'Sets the Updateable Attribute of the database and adds or removes the item from the public collection of folders to update + reg. incoming recipients stream
  Public Function SetUpdateable(ByVal folderID As String, ByVal StoreID As String, ByVal tbool As Boolean, Optional ByVal pUniversalID As String = "") As Boolean
    Dim UniversalID As String = pUniversalID
    If folderID.Length = 0 Then Return False
    Using command As New SQLiteCommand(Connection)
      Dim aFolder As shareLite3.Folder = Nothing
      Dim aFolderL As shareLite3.Folder = Nothing

      command.CommandText = "SELECT universalID FROM GeneralINFO WHERE folderID = @folderID"
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using da As New SQLiteDataAdapter(command)
        Using myDs As DataTable = New DataTable
          da.Fill(myDs)

          ' An existing row leads to an UPDATE at the end; no row leads to an INSERT with
          ' DefaultFlags.
          If myDs.Rows.Count > 0 Then
            Dim r As DataRow = myDs.Rows(0)
            Dim tmpstr As String = r(0).ToString
            If Not tmpstr.Length = 0 Then
              UniversalID = tmpstr
            End If

            If tbool Then
              ' No universal ID is known yet, so the session registers the folder under its store
              ' and the ID it assigns is adopted. If the Add or the lookup fails, UniversalID
              ' stays empty and an empty value is written.
              If UniversalID = "" Then
                Try
                  FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
                Catch
                End Try
                Try
                  aFolder = FTApplication.ShareLiteSession.Folders.Item(folderID)
                Catch
                End Try
                If aFolder IsNot Nothing Then
                  UniversalID = aFolder.ID
                End If
              Else
                ' A known universal ID is first looked up in the session by ID, entry ID and
                ' store. The folder is only added under that ID when Find returned nothing, so
                ' enabling it again does not add it twice.
                Try
                  aFolderL = FTApplication.ShareLiteSession.Folders.Find(UniversalID, folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
                Catch
                End Try

                Try
                  If aFolderL Is Nothing Then
                    FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID, UniversalID)
                  End If
                Catch
                End Try
              End If
              ' Marks the session's folder with IgnoreEvents = True, as every other path that
              ' registers a folder does.
              Dim myFolderAgain As shareLite3.Folder = FTApplication.ShareLiteSession.Folders.Find(, folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
              myFolderAgain.IgnoreEvents = True
            Else 'only the ignoring has to be done, if it is unupdateable
              Try
                FTApplication.ShareLiteSession.Folders.Remove(folderID)
              Catch
              End Try
              ' Disabling also purges data about the folder held outside the session: its storage
              ' files and its items in the streaming store.
              Call FTHelper.Remove_from_StorageFiles(folderID)
              ' Remove all Items from this folder out of the StreamingDB
              Call FTHelper.RemoveItemsFromShareLite(folderID)
            End If
            ' Both updateable and universalID are rewritten, so a universal ID found or assigned
            ' above is persisted even if the row had none.
            command.CommandText = "UPDATE GeneralINFO SET updateable = @tbool, universalID = @universalID WHERE folderID = @folderID"
            command.Parameters.Add("@tbool", DbType.Int32).Value = Convert.ToInt32(tbool)
            command.Parameters.Add("@universalID", DbType.String).Value = UniversalID
          Else
            ' This branch handles enabling a folder that has no row and no known universal ID.
            If UniversalID = "" And tbool Then
              Try
                FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
              Catch
              End Try
              aFolder = FTApplication.ShareLiteSession.Folders.Item(folderID)
              If Not aFolder Is Nothing Then
                aFolder.IgnoreEvents = True
                UniversalID = aFolder.ID
              End If
            ElseIf tbool Then
              Try
                aFolderL = FTApplication.ShareLiteSession.Folders.Find(UniversalID, folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
                If Not aFolderL Is Nothing Then
                  FTApplication.ShareLiteSession.Folders.Remove(folderID)
                  aFolderL = Nothing
                End If
                FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID, UniversalID)
                Dim myFolderAgain As shareLite3.Folder = FTApplication.ShareLiteSession.Folders.Find(, folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
                myFolderAgain.IgnoreEvents = True
              Catch
              End Try
            End If
            ' An inserted row gets DefaultFlags, readonly 0 and import 0; updateable is tbool
            ' converted to 1 or 0.
            command.CommandText = "INSERT INTO GeneralINFO (folderID, corfoldID, updateable, import, readonly, flags, storeID, universalID) VALUES (@folderID,'', @tbool, 0, 0, @defaultFlags, @storeID, @universalID)"
            command.Parameters.Add("@tbool", DbType.Int32).Value = Convert.ToInt32(tbool)
            command.Parameters.Add("@universalID", DbType.String).Value = UniversalID
            command.Parameters.Add("@defaultFlags", DbType.Int32).Value = Convert.ToInt32(DefaultFlags)
            command.Parameters.Add("@storeID", DbType.String).Value = StoreID
          End If
        End Using
      End Using
      ' Runs whichever UPDATE or INSERT was prepared above. The @folderID parameter bound for the
      ' SELECT is still present and is used by both.
      command.ExecuteNonQuery()
    End Using
    ' Returns the requested state, not whether the session calls succeeded.
    Return tbool
  End Function
  'Adds the corfolder ID to the specified id
  Public Sub FolderID_AddCor(ByVal ourID As String, ByVal StoreID As String, ByVal recID As String, Optional ByVal universalID As String = "")
    ' Links a folder to its correspondent folder ID: an existing row gets corfoldID and
    ' universalID updated; otherwise a row is inserted with DefaultFlags and StoreID. On update,
    ' universalID is replaced by the argument, so calling without one stores an empty string.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT folderID, corfoldID FROM GeneralINFO WHERE folderID = @ourID"
      command.Parameters.Add("@ourID", DbType.String).Value = ourID
      Dim exists As Boolean
      Using reader As SQLiteDataReader = command.ExecuteReader()
        ' Only existence matters here, so the reader is closed at once and the same command can be
        ' reused for the write.
        exists = reader.HasRows
      End Using
      If exists Then
        command.CommandText = "UPDATE GeneralINFO SET corfoldID = @recID, universalID = @universalID WHERE folderID = @ourID"
        command.Parameters.Add("@recID", DbType.String).Value = recID
        command.Parameters.Add("@universalID", DbType.String).Value = universalID
      Else
        command.CommandText = "INSERT INTO GeneralINFO(folderID, corfoldID, flags, storeID, universalID) VALUES(@ourID, @recID, @defaultFlag, @storeID, @universalID)"
        command.Parameters.Add("@recID", DbType.String).Value = recID
        command.Parameters.Add("@defaultFlag", DbType.Int32).Value = DefaultFlags
        command.Parameters.Add("@storeID", DbType.String).Value = StoreID
        command.Parameters.Add("@universalID", DbType.String).Value = universalID
      End If
      command.ExecuteNonQuery()
    End Using
  End Sub
  'gets the corfoldId of the folder or if it doesn't exist in the table, it adds the id as corfolderID and returns the id
  Public Function FolderID_GetCor(ByVal ID As String, ByVal StoreID As String, ByVal pUniversalID As String) As String
    ' Returns the folder's correspondent ID, or "" when the folder has no GeneralINFO row. When a
    ' row exists but corfoldID is empty, FolderID_AddCor records the folder as its own
    ' correspondent and its own ID is returned. For example, ID "A1" with an empty corfoldID
    ' stores and returns "A1", and that call also writes pUniversalID into the row.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT corfoldID FROM GeneralINFO WHERE folderID = @folderID"
      command.Parameters.Add("@folderID", DbType.String).Value = ID
      Using da As New SQLiteDataAdapter(command)
        Using myDs As DataTable = New DataTable
          da.Fill(myDs)
          If myDs.Rows.Count > 0 Then
            Dim r As DataRow = myDs.Rows(0)
            Dim tmpId As String = r(0).ToString
            If tmpId.Length = 0 Then
              Me.FolderID_AddCor(ID, StoreID, ID, pUniversalID)
              tmpId = ID
            End If
            Return tmpId
          End If
        End Using
      End Using
    End Using
    Return ""
  End Function
  'remove the relation on IDs in the iD table
  Public Sub FolderID_RemCor(ByVal ourID As String)
    ' Forgets a folder: its GeneralINFO and Recipients rows are deleted in one transaction, so
    ' both are deleted or neither is. Removal from the ShareLite session and of its items runs
    ' afterwards even if the transaction rolled back, and errors there are ignored.
    Using trx As SQLiteTransaction = Connection.BeginTransaction()
      Using command As New SQLiteCommand(Connection)
        Try
          command.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @ourID"
          command.Parameters.Add("@ourID", DbType.String).Value = ourID
          command.ExecuteNonQuery()
          ' The @ourID parameter bound for the first DELETE is still present and serves this one
          ' too.
          command.CommandText = "DELETE FROM Recipients WHERE folderID = @ourID"
          command.ExecuteNonQuery()
          trx.Commit()
        Catch ex As Exception
          Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
          trx.Rollback()
        End Try
      End Using
    End Using
    Try
      FTApplication.ShareLiteSession.Folders.Remove(ourID)
      Call FTHelper.RemoveItemsFromShareLite(ourID)
    Catch ex As Exception
    End Try
  End Sub
  ' get the mail addresses from the Recipients out of the database
  Public Function GetRecipientString(ByVal folderID As String, ByVal all As Boolean) As String
    ' Builds a semicolon-terminated address list for the folder; for example, two rows "a@x" and
    ' "b@y" give "a@x;b@y;". With all False, only recipients whose bool column is 1 are included.
    ' No matching rows give "".
    Using command As New SQLiteCommand(Connection)
      If all Then
        command.CommandText = "SELECT email FROM Recipients WHERE folderID = @folderID"
      Else
        command.CommandText = "SELECT email FROM Recipients WHERE bool = 1 AND folderID = @folderID"
      End If
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          Dim tmpStr As New System.Text.StringBuilder
          While (reader.Read)
            tmpStr.Append(reader(0).ToString())
            tmpStr.Append(";")
          End While
          Return tmpStr.ToString
        End If
      End Using
    End Using
    Return ""
  End Function
  ' gets the universalID of the specified entryID
  Public Function GetUniversalIDFromDB(ByVal pEntryID As String) As String
    ' Returns the stored universalID of the first row with this entry ID; both a missing row and
    ' an empty value give "".
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT universalID FROM GeneralINFO WHERE folderID = @folderID"
      command.Parameters.Add("@folderID", DbType.String).Value = pEntryID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          Dim returnID As String = reader(0).ToString()
          If returnID.Length <> 0 Then Return returnID
        End If
      End Using
    End Using
    Return ""
  End Function
  'pushes a list of flags into local variable
  Public Sub PushFlags()
    ' Loads every folder's flags into the Flags dictionary with one query, so PopFlag calls can
    ' skip a query each. With no rows at all, the existing Flags value is left as it was.
    ' Dictionary.Add throws if the same folderID appears in two rows, which the GeneralINFO key
    ' allows across stores.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT folderID, flags FROM GeneralINFO"
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          Flags = New Dictionary(Of String, Long)
          While reader.Read
            Flags.Add(reader(0).ToString, Convert.ToInt64(reader(1)))
          End While
        End If
      End Using
    End Using
  End Sub
  'pops a flag out of the push list
  Public Function PopFlag(ByVal folderID As String, ByVal flagNr As Short) As Boolean
    ' Same bit extraction as GetFlag, but served from the PushFlags snapshot. A missing snapshot,
    ' or a folder absent from it, falls back to GetFlag, and a cached 0 is treated as
    ' DefaultFlags. Example: cached 5 (binary 101) with flagNr 2 shifts once to 2, and 2 Mod 2 = 0
    ' gives False.
    Dim iFlags As Integer = 0

    If Flags Is Nothing Then Return GetFlag(folderID, flagNr)

    If Not Flags.ContainsKey(folderID) Then Return GetFlag(folderID, flagNr)

    iFlags = CInt(Flags(folderID))
    If iFlags = 0 Then iFlags = CInt(DefaultFlags)

    For iX As Integer = 1 To flagNr - 1
      iFlags \= 2
    Next

    Return iFlags Mod 2 = 1
  End Function
  Public Function ActiveRecipient(ByVal folderID As String, ByVal eMail As String) As Boolean
    ' True when the folder has a row for this address with bool = 1. The address is compared
    ' case-sensitively under SQLite's default collation, and without the DoubleApostrophe step
    ' used by InsertRecipient.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT * FROM Recipients WHERE email = @eMail AND folderID = @folderID AND bool = 1"
      command.Parameters.Add("@eMail", DbType.String).Value = eMail
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then Return True Else Return False
      End Using
    End Using
  End Function
  'reads the eMails of the active Accounts
  Public Sub GetMyMailMyName(ByRef mail As String, ByRef Name As String, ByRef Account As String)
    ' Fills mail, name and account for the current user through the ByRef arguments. With version
    ' 9, the session's current user is used as is with a fixed account label. Otherwise the cached
    ' UserInfo row is reused only if all three values are non-empty and CheckAccount still finds
    ' the address among the accounts. Failing that, the values are derived from the session's
    ' current user and saved, or, if any stays empty, the frmMyMails form is initialised to ask
    ' for them.
    If FTApplication.OutlookVersion = 9 Then
      If FTApplication.RDOSession IsNot Nothing Then
        mail = FTApplication.RDOSession.CurrentUser.Address
        Name = FTApplication.RDOSession.CurrentUser.Name
        Account = "OL9"
      End If
    Else
      Dim myGetMoInfo As frmMyMails
      Dim myacc As RDOAccount
      Using command As New SQLiteCommand(Connection)
        command.CommandText = "SELECT MyMail, MyName, Account FROM UserInfo"

        Using reader As SQLiteDataReader = command.ExecuteReader()
          If reader.HasRows Then
            reader.Read()
            Try
              mail = reader(0).ToString
              Name = reader(1).ToString
              Account = reader(2).ToString
            Catch
            End Try
          End If
        End Using
      End Using

      If Not Len(mail) = 0 And Not Len(Name) = 0 And Not Len(Account) = 0 Then
        If Me.CheckAccount(mail) Then Exit Sub
      End If

      ' Users of type "EX" get their SMTP address for all three values, so the non-empty check
      ' below passes whenever that address is known.
      If FTApplication.RDOSession.CurrentUser.Type = "EX" Then
        Account = FTApplication.RDOSession.CurrentUser.SMTPAddress
        mail = FTApplication.RDOSession.CurrentUser.SMTPAddress
        Name = FTApplication.RDOSession.CurrentUser.SMTPAddress
      Else
        mail = FTApplication.RDOSession.CurrentUser.SMTPAddress
        Name = FTApplication.RDOSession.CurrentUser.Name
        Try
          ' Looks for an account whose SMTP address and user name both equal the current user's,
          ' ignoring case; that account's Name becomes the label. If none matches, Account keeps
          ' whatever was read from UserInfo or passed in. Errors during enumeration end the search
          ' silently.
          For Each myacc In FTApplication.RDOSession.Accounts
            If myacc.AccountType <> Redemption.rdoAccountType.atLDAP And myacc.AccountType <> Redemption.rdoAccountType.atHTTP Then
              With CObj(myacc)
                If StrComp(.SMTPAddress, mail, CompareMethod.Text) = 0 And StrComp(.userName, Name, CompareMethod.Text) = 0 Then
                  Account = .Name
                  Exit For
                End If
              End With
            End If
          Next
        Catch
        End Try
      End If
      ' All three values must be non-empty to be saved; otherwise the form receives the partial
      ' values so the user can complete them.
      If Not Len(mail) = 0 And Not Len(Name) = 0 And Not Len(Account) = 0 Then
        Call SetMyMailMyName(mail, Name, Account)
      Else
        myGetMoInfo = New frmMyMails
        Call myGetMoInfo.Init(Name, mail, Account, False)
      End If
    End If
  End Sub
  'sets the eMail and Name of the active Account
  Public Sub SetMyMailMyName(ByVal mail As String, ByVal Name As String, ByVal Account As String)
    ' Upserts the single UserInfo row through a data adapter whose command builder generates the
    ' UPDATE or INSERT: the first row is edited if present, otherwise a new row is added. Name and
    ' Account pass through FTHelper.DoubleApostrophe with different second arguments, while MyMail
    ' is stored as given.
    Using adapter As New SQLiteDataAdapter("SELECT * FROM UserInfo", Connection)
      Using dataset As New DataSet("UserInfo")
        Using builder As New SQLiteCommandBuilder(adapter)
          adapter.Fill(dataset)
          Dim row As DataRow
          If (dataset.Tables(0).Rows.Count > 0) Then
            row = dataset.Tables(0).Rows(0)

            row.BeginEdit()
            row("MyMail") = mail
            row("MyName") = FTHelper.DoubleApostrophe(Name, False)
            row("Account") = FTHelper.DoubleApostrophe(Account, True)
            row.EndEdit()
          Else
            row = dataset.Tables(0).NewRow
            row.BeginEdit()
            row("MyMail") = mail
            row("MyName") = FTHelper.DoubleApostrophe(Name, False)
            row("Account") = FTHelper.DoubleApostrophe(Account, True)
            row.EndEdit()

            dataset.Tables(0).Rows.Add(row)
          End If
          ' Writes the edited or added row back through the command generated by the builder.
          adapter.Update(dataset)
        End Using
      End Using
    End Using
  End Sub
  'translates a universalID to the current entryID
  Public Function GetEntryIDFromUniversalID(ByVal universalID As String) As String
    ' Reverse of GetUniversalIDFromDB: returns the entry ID of the first GeneralINFO row with this
    ' universal ID, or "" when the ID is empty or unknown.
    If universalID.Length = 0 Then Return ""
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT folderID FROM GeneralINFO WHERE universalID = @universalID"
      command.Parameters.Add("@universalID", DbType.String).Value = universalID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          Dim tmpStr As String = reader.Item(0).ToString
          If tmpStr.Length <> 0 Then Return tmpStr
          Return ""
        End If
      End Using
    End Using
    Return ""
  End Function
  ''' <summary>
  ''' Adds a recipient to a folder, or refreshes an existing one matched by address and folder. For
  ''' a new recipient, the folder is also registered in the ShareLite session, under its stored
  ''' universal ID if one exists. The recipient is stored inactive (bool 0, status 0), with
  ''' lastupdated and lastreceived set to a fixed early timestamp built with DateSerial. An existing
  ''' recipient gets its name, presence, status and StatusChanged refreshed. The same tRcp instance
  ''' is returned unchanged.
  ''' </summary>
  Public Function InsertRecipient(ByVal folderID As String, ByVal StoreID As String, ByVal tRcp As CRecipient) As CRecipient
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT * FROM Recipients WHERE email = @eMail AND folderID = @folderID"
      ' The address goes through DoubleApostrophe here and in GetRecipientByMail, so stored and
      ' queried values are transformed the same way.
      command.Parameters.Add("@eMail", DbType.String).Value = FTHelper.DoubleApostrophe(tRcp.eMail, False)
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using da As New SQLiteDataAdapter(command)
        Using myDs As DataTable = New DataTable
          da.Fill(myDs)
          If myDs.Rows.Count = 0 Then
            Try
              Dim UniversalID As String = GetUniversalIDFromDB(folderID)
              If UniversalID.Length = 0 Then
                FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
              Else
                FTApplication.ShareLiteSession.Folders.Add(folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID, UniversalID)
              End If
              Dim myFolderAgain As shareLite3.Folder = FTApplication.ShareLiteSession.Folders.Find(, folderID, FTApplication.RDOSession.GetFolderFromID(folderID).StoreID)
              ' Marks the session folder with IgnoreEvents. Any failure during this registration
              ' is ignored, and the recipient row is written anyway.
              myFolderAgain.IgnoreEvents = True
            Catch
            End Try
            'insert one

            command.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) VALUES (@name, @eMail, 0, 0, @unifyTime, @unifyTime, @folderID, @timeNow)"
            command.Parameters.Add("@name", DbType.String).Value = FTHelper.DoubleApostrophe(tRcp.Name, False)
            command.Parameters.Add("@eMail", DbType.String).Value = FTHelper.DoubleApostrophe(tRcp.eMail, False)
            ' Timestamps are stored as "yyyy-MM-dd HH:mm:ss" text, a fixed-width format whose text
            ' order equals time order. Sorting StatusChanged in GetUsersRightsModificationTime
            ' depends on that.
            command.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")
            command.Parameters.Add("@folderID", DbType.String).Value = folderID
            command.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
          Else ' update one
            command.CommandText = "UPDATE Recipients SET fullname = @name, bool = @isPresent, status = @status, StatusChanged = @timeNow WHERE eMail = @eMail AND folderID = @folderID"
            command.Parameters.Add("@name", DbType.String).Value = FTHelper.DoubleApostrophe(tRcp.Name, False)
            command.Parameters.Add("@isPresent", DbType.Int32).Value = Convert.ToInt32(tRcp.isPresent)
            command.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(tRcp.Status)
            command.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            command.Parameters.Add("@eMail", DbType.String).Value = FTHelper.DoubleApostrophe(tRcp.eMail, False)
            command.Parameters.Add("@folderID", DbType.String).Value = folderID
          End If
          command.ExecuteNonQuery()
        End Using
      End Using
    End Using
    Return tRcp
  End Function
  ''' <summary>
  ''' Stores one resend filter job: its options row in ResendFilters, plus one SenderFilters row per
  ''' sender and one CategoryFilters row per category. Everything runs in one transaction, so a
  ''' failure leaves no partial job. Booleans are stored as 0/1 and dates as "yyyy-MM-dd HH:mm:ss"
  ''' text; an omitted dtInFuture is the minimum Date and is stored formatted that way. Errors roll
  ''' back and are logged, not rethrown.
  ''' </summary>
  Public Sub CreateFilter(ByVal txtJobID As String, ByVal intDefaultItemType As Integer, ByVal bFilterByModified As Boolean, ByVal dtChangedFrom As Date, ByVal bFilterByStatus As Boolean, ByVal bCompleted As Boolean, ByVal bNotStarted As Boolean, ByVal bInProgress As Boolean, ByVal bDeferred As Boolean, ByVal bOnlyFuture As Boolean, ByVal bFilterBySenders As Boolean, ByVal colSenders As List(Of CRecipient), ByRef bFilterByCategories As Boolean, ByVal bInclude As Boolean, ByVal colCategories As List(Of FTCategory), ByVal bDoNotSendAtt As Boolean, Optional ByVal dtInFuture As Date = Nothing)
    Dim txtCategoryName As String = ""
    Using trx As SQLiteTransaction = Connection.BeginTransaction()
      Using command As New SQLiteCommand(Connection)
        Try
          command.CommandText = "INSERT INTO ResendFilters (JobID, DefaultItemType, FilterByModified, ChangedFrom, FilterByStatus, Completed, NotStarted, InProgress, Deferred, OnlyFuture, FilterBySenders, FilterByCategories, Include, DoNotSendAtt, InFuture) VALUES (@txtJobID, @intDefaultItemType, @bFilterByModified, @dtChangedFrom, @bFilterByStatus, @bCompleted, @bNotStarted, @bInProgress, @bDeferred, @bOnlyFuture, @bFilterBySenders, @bFilterByCategories, @bInclude, @bDoNotSendAtt, @dtInFuture)"
          command.Parameters.Add("@txtJobID", DbType.String).Value = txtJobID
          command.Parameters.Add("@intDefaultItemType", DbType.Int32).Value = intDefaultItemType
          command.Parameters.Add("@bFilterByModified", DbType.Int32).Value = Convert.ToInt32(bFilterByModified)
          command.Parameters.Add("@dtChangedFrom", DbType.String).Value = dtChangedFrom.ToString("yyyy-MM-dd HH:mm:ss")
          command.Parameters.Add("@bFilterByStatus", DbType.Int32).Value = Convert.ToInt32(bFilterByStatus)
          command.Parameters.Add("@bCompleted", DbType.Int32).Value = Convert.ToInt32(bCompleted)
          command.Parameters.Add("@bNotStarted", DbType.Int32).Value = Convert.ToInt32(bNotStarted)
          command.Parameters.Add("@bInProgress", DbType.Int32).Value = Convert.ToInt32(bInProgress)
          command.Parameters.Add("@bDeferred", DbType.Int32).Value = Convert.ToInt32(bDeferred)
          command.Parameters.Add("@bOnlyFuture", DbType.Int32).Value = Convert.ToInt32(bOnlyFuture)
          command.Parameters.Add("@bFilterBySenders", DbType.Int32).Value = Convert.ToInt32(bFilterBySenders)
          command.Parameters.Add("@bFilterByCategories", DbType.Int32).Value = Convert.ToInt32(bFilterByCategories)
          command.Parameters.Add("@bInclude", DbType.Int32).Value = Convert.ToInt32(bInclude)
          command.Parameters.Add("@bDoNotSendAtt", DbType.Int32).Value = Convert.ToInt32(bDoNotSendAtt)
          command.Parameters.Add("@dtInFuture", DbType.String).Value = dtInFuture.ToString("yyyy-MM-dd HH:mm:ss")
          command.ExecuteNonQuery()

          ' Sender and category rows reuse the @txtJobID parameter bound for the options row.
          ' Senders are only written when bFilterBySenders is True. A duplicate sender breaks the
          ' (JobID, Sender) key and rolls back the whole job.
          If bFilterBySenders Then
            For Each tRcp As CRecipient In colSenders
              command.CommandText = "INSERT INTO SenderFilters (JobID, Sender) VALUES (@txtJobID, @txtEMail)"
              command.Parameters.Add("@txtEMail", DbType.String).Value = tRcp.eMail
              command.ExecuteNonQuery()
            Next
          End If
          If bFilterByCategories Then
            For Each tCat As FTCategory In colCategories
              command.CommandText = "INSERT INTO CategoryFilters (JobID, Category) VALUES (@txtJobID, @txtCategory)"
              command.Parameters.Add("@txtCategory", DbType.String).Value = tCat.Category
              command.ExecuteNonQuery()
            Next
          End If

          trx.Commit()
        Catch ex As Exception
          trx.Rollback()
          Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
      End Using
    End Using
  End Sub
  ''' <summary>
  ''' Reads a filter job's options into the ByRef arguments and returns True. With no row for the
  ''' job, nothing is assigned and the function returns False, the default value when a Boolean
  ''' function ends without Return. Stored 0/1 values become Booleans by testing for non-zero, and
  ''' dates are parsed back from text with Date.Parse under the current culture.
  ''' </summary>
  Public Function GetFilter(ByVal txtJobID As String, ByRef intDefaultItemType As Integer, ByRef bFilterByModified As Boolean, ByRef dtChangedFrom As Date, ByRef bFilterByStatus As Boolean, ByRef bCompleted As Boolean, ByRef bNotStarted As Boolean, ByRef bInProgress As Boolean, ByRef bDeferred As Boolean, ByRef bOnlyFuture As Boolean, ByRef bFilterBySenders As Boolean, ByRef bFilterByCategories As Boolean, ByRef bInclude As Boolean, ByRef bDoNotSendAtt As Boolean, ByRef dtInFuture As Date) As Boolean
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT JobID, DefaultItemType, FilterByModified, ChangedFrom, FilterByStatus, Completed, NotStarted, InProgress, Deferred, OnlyFuture, FilterBySenders, FilterByCategories, Include, DoNotSendAtt, InFuture FROM ResendFilters WHERE JobID = @txtJobID"
      command.Parameters.Add("@txtJobID", DbType.String).Value = txtJobID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          intDefaultItemType = Convert.ToInt32(reader("DefaultItemType"))
          bFilterByModified = Convert.ToInt32(reader("FilterByModified")) <> 0
          dtChangedFrom = Date.Parse(CStr(reader("ChangedFrom")))
          bFilterByStatus = Convert.ToInt32(reader("FilterByStatus")) <> 0
          bCompleted = Convert.ToInt32(reader("Completed")) <> 0
          bNotStarted = Convert.ToInt32(reader("NotStarted")) <> 0
          bInProgress = Convert.ToInt32(reader("InProgress")) <> 0
          bDeferred = Convert.ToInt32(reader("Deferred")) <> 0
          bOnlyFuture = Convert.ToInt32(reader("OnlyFuture")) <> 0
          bFilterBySenders = Convert.ToInt32(reader("FilterBySenders")) <> 0
          bFilterByCategories = Convert.ToInt32(reader("FilterByCategories")) <> 0
          bInclude = Convert.ToInt32(reader("Include")) <> 0
          bDoNotSendAtt = Convert.ToInt32(reader("DoNotSendAtt")) <> 0
          dtInFuture = Date.Parse(CStr(reader("InFuture")))
          Return True
        End If
      End Using
    End Using
  End Function
  ''' <summary>
  ''' Returns the job's senders as a VB Collection of CRecipient objects with only eMail filled. It
  ''' returns Nothing, not an empty collection, when the job has no sender rows, so callers must
  ''' test for Nothing.
  ''' </summary>
  Public Function GetSenderFilter(ByRef txtJobID As String) As Collection
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT Sender FROM SenderFilters WHERE JobID = @txtJobID"
      command.Parameters.Add("@txtJobID", DbType.String).Value = txtJobID

      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          Dim tParams As New Collection
          While reader.Read
            Dim tRcp As New CRecipient
            tRcp.eMail = reader("Sender").ToString()
            tParams.Add(Item:=tRcp)
          End While
          Return tParams
        End If
      End Using
    End Using
    Return Nothing
  End Function
  ''' <summary>
  ''' Moves an existing sharelite.mdb beside the database aside as a timestamped backup. The name
  ''' drops the last six characters of the database path and appends "sharelite.mdb"; for example,
  ''' "C:\d\ftx.db3" becomes "C:\d\fsharelite.mdb". The file is renamed by appending a
  ''' yyyyMMddHHmmss stamp and ".backup". A missing file does nothing, and any error, including a
  ''' path shorter than six characters, is logged and ignored.
  ''' </summary>
  Private Sub CheckShareLiteDB(ByVal DatabasePath As String)
    Try
      Dim fShareLite As New System.IO.FileInfo(DatabasePath.Substring(0, DatabasePath.Length - 6) & "sharelite.mdb")
      If Not fShareLite.Exists Then Exit Sub
      fShareLite.MoveTo(fShareLite.FullName & Now.ToString("yyyyMMddHHmmss") & ".backup")
    Catch ex As Exception
      Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
    End Try
  End Sub
  ' get the corresponding ID from the table ID_Changes
  Public Function GetID1(ByVal sID2 As String, ByVal sMail As String) As String
    ' Returns ID1 of the first ID_Changes row that pairs sID2 with this sender address, or "" when
    ' no such row exists.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT ID1 FROM ID_Changes WHERE ID2 = @sID2 AND SenderEmail = @sMail"
      command.Parameters.Add("@sID2", DbType.String).Value = sID2
      command.Parameters.Add("@sMail", DbType.String).Value = sMail
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          Return reader("ID1").ToString
        End If
      End Using
    End Using
    Return ""
  End Function
  ' store the change of ID1 - ID2
  Public Sub SetIDChange(ByVal sID1 As String, ByVal sID2 As String, ByVal sMail As String)
    ' Records an ID1–ID2 pair for a sender. ID_Changes has no primary key, so deleting the exact
    ' triple before inserting it, inside one transaction, keeps at most one copy. Any empty
    ' argument makes the call a no-op.
    If sID1.Length = 0 Or sID2.Length = 0 Or sMail.Length = 0 Then Exit Sub
    Using trx As SQLiteTransaction = Connection.BeginTransaction()
      Using command As New SQLiteCommand(Connection)
        Try
          ' Parameters are bound once and shared by the DELETE and the INSERT.
          command.Parameters.Add("@sID1", DbType.String).Value = sID1
          command.Parameters.Add("@sID2", DbType.String).Value = sID2
          command.Parameters.Add("@sMail", DbType.String).Value = sMail
          'delete any existing recordsets for sID1-sID2
          command.CommandText = "DELETE FROM ID_Changes WHERE ID1 = @sID1 AND ID2 = @sID2 AND SenderEmail = @sMail"
          command.ExecuteNonQuery()
          'insert new recordset
          command.CommandText = "INSERT INTO ID_Changes (ID1, ID2, SenderEmail) VALUES(@sID1, @sID2, @sMail)"
          command.ExecuteNonQuery()
          trx.Commit()
        Catch ex As Exception
          trx.Rollback()
          Call FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
      End Using
    End Using
  End Sub
  'gets the corFolderID
  Public Function GetCorID(ByVal sFolderID As String) As String
    ' Read-only counterpart of FolderID_GetCor: returns the stored corfoldID, or "" for an empty
    ' ID, a missing row or an empty column.
    Dim sCorFolderID As String = ""
    If sFolderID.Length = 0 Then Return ""
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT corfoldID FROM GeneralINFO WHERE folderID = @sFolderID"
      command.Parameters.Add("@sFolderID", DbType.String).Value = sFolderID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          sCorFolderID = reader("corfoldID").ToString
        End If
      End Using
    End Using
    Return sCorFolderID
  End Function
  ' Get the actual GUID
  Public Function GetMyGUID() As String
    ' Returns the GUID kept in PCinfo, creating and saving one when needed. An empty GUID in the
    ' first row is replaced, and an empty table gets a new row holding a fresh GUID.
    Dim myGUID As String = ""
    Using da As New SQLiteDataAdapter("SELECT GUID FROM PCinfo", Connection)
      Using myDs As DataTable = New DataTable
        da.Fill(myDs)
        If myDs.Rows.Count > 0 Then

          Dim r As DataRow = myDs.Rows(0)
          myGUID = r(0).ToString
          If myGUID.Length = 0 Then
            ' create new GUID
            myGUID = FTHelper.CreateGUID()

            ' save to database
            With r
              .BeginEdit()
              .Item(0) = myGUID
              .EndEdit()
              da.Update(myDs)
            End With
          End If
        Else
          myGUID = FTHelper.CreateGUID()

          ' save to database
          Dim rowI As DataRow = myDs.Rows.Add()
          With rowI
            .BeginEdit()
            .Item(0) = myGUID
            .EndEdit()
          End With
          Using builder As New SQLiteCommandBuilder(da)
            da.Update(myDs)
          End Using

        End If
      End Using
    End Using
    Return myGUID
  End Function
  ' check if our folder is (master) password protected
  Public Function IsEncrypted(Optional ByVal folderID As String = "", Optional ByVal universalID As String = "") As Boolean
    ' True if any password applies. A non-empty master password, checked first, makes every folder
    ' count as encrypted. Otherwise a folder password is looked up through the folder's
    ' universalID in GeneralINFO, then directly by universalID. With both optional IDs empty, only
    ' the master password is checked.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT MasterPWD FROM PCInfo"
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          Dim tempStr As String = reader(0).ToString
          If tempStr.Length <> 0 Then Return True
        End If
      End Using
      ' The second and third queries reuse the same command, and each adds its own parameter
      ' before running.
      If folderID.Length <> 0 Then
        command.CommandText = "SELECT s.pwd FROM Security s, GeneralINFO g WHERE (s.ID = g.universalID) AND (g.folderID = @folderID)"
        command.Parameters.Add("@folderID", DbType.String).Value = folderID
        Using reader As SQLiteDataReader = command.ExecuteReader()
          If reader.HasRows Then
            reader.Read()
            Dim tempStr As String = reader(0).ToString
            If tempStr.Length <> 0 Then Return True
          End If
        End Using
      End If
      If universalID.Length <> 0 Then
        command.CommandText = "SELECT pwd FROM Security WHERE ID = @universalID"
        command.Parameters.Add("@universalID", DbType.String).Value = universalID
        Using reader As SQLiteDataReader = command.ExecuteReader()
          If reader.HasRows Then
            reader.Read()
            Dim tempStr As String = reader(0).ToString
            If tempStr.Length <> 0 Then Return True
          End If
        End Using
      End If
    End Using
    Return False
  End Function
  ' Add a master password
  Public Sub AddMasterPassword(ByVal sPassword As String)
    ' Encrypts the password with FTApplication.Zip and stores it in column 1 of the first PCInfo
    ' row, which is MasterPWD in the created schema. The row must already exist, as GetMyGUID
    ' ensures; Rows(0) throws on an empty table.
    Dim encypt_pwd As String = FTApplication.Zip.EncryptString(sPassword)
    Using da As New SQLiteDataAdapter("SELECT * FROM PCInfo", Connection)
      Using myDs As New DataTable("PCInfo")
        Using Builder As New SQLiteCommandBuilder(da)
          da.Fill(myDs)
          Dim r As DataRow = myDs.Rows(0)
          With r
            .BeginEdit()
            .Item(1) = encypt_pwd
            .EndEdit()
          End With
          da.Update(myDs)
        End Using
      End Using
    End Using
  End Sub
  ' get the master password out of the database
  Public Function GetMasterPassword() As String
    ' Returns the decrypted master password from the first PCInfo row, or "" when the table is
    ' empty.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT MasterPWD FROM PCInfo"
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          Dim pwd As String = reader("MasterPWD").ToString
          Return FTApplication.Zip.DecryptString(pwd)
        End If
      End Using
    End Using
    Return ""
  End Function
  'get the Password for this one, if not set, return master
  Public Function GetPassword(Optional ByVal universalID As String = "", Optional ByVal folderID As String = "", Optional ByVal StoreID As String = "") As String
    ' Resolves the password that protects a folder: its own folder password if one is set,
    ' otherwise the master password, which may itself be "".
    Dim sReturn As String
    ' get folder password first
    sReturn = GetFolderPassword(universalID, folderID, StoreID)
    If Not sReturn.Length = 0 Then Return sReturn
    ' get master password
    Return GetMasterPassword()
  End Function
  ' remove the master password
  Public Sub RemoveMasterPassword(Optional ByVal bAllPasswords As Boolean = False)
    ' Clears the master password by blanking column 1 of the first PCInfo row; with bAllPasswords,
    ' all folder passwords in Security are deleted too. An empty PCInfo table exits the whole
    ' method at once, so folder passwords are then left untouched even when bAllPasswords is True.
    Using da As New SQLiteDataAdapter("Select * FROM PCInfo", Connection)
      Using myDs As New DataSet("PCInfo")
        Using builder As New SQLiteCommandBuilder(da)
          da.Fill(myDs)
          If myDs.Tables(0).Rows.Count = 0 Then Exit Sub
          Dim row As DataRow = myDs.Tables(0).Rows(0)
          row.BeginEdit()
          row.Item(1) = ""
          row.EndEdit()
          da.Update(myDs)
        End Using
      End Using
    End Using
    ' eventually delete all folder passwords
    If bAllPasswords Then
      ' Remove all folder passwords
      Using command As New SQLiteCommand(Connection)
        command.CommandText = "DELETE FROM Security"
        command.ExecuteNonQuery()
      End Using
    End If
  End Sub
  'adds a password to the folder
  Public Function AddFolderPassword(ByVal sPassword As String, ByVal universalID As String) As Boolean
    ' Sets a folder's password, stored encrypted in Security under its universalID. An existing
    ' non-empty password is decrypted and compared first, and is only rewritten when the new one
    ' differs; a missing row is inserted. Returns False for an empty password or ID, or when
    ' encryption yields an empty string (which is logged); otherwise True.
    Dim strCurPwd As String
    If sPassword.Length = 0 Or universalID.Length = 0 Then Return False
    Dim encrypt_pwd As String
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT ID, pwd FROM Security WHERE ID = @universalID"
      command.Parameters.Add("@universalID", DbType.String).Value = universalID
      Using da As New SQLiteDataAdapter(command)
        Using myDs As New DataTable("Security")
          Using builder As New SQLiteCommandBuilder(da)
            da.Fill(myDs)
            ' Rows.Count is used as a Boolean, so any non-zero count takes the update path.
            If myDs.Rows.Count Then
              Dim r As DataRow = myDs.Rows(0)
              If Not r.Item("pwd").ToString.Length = 0 Then
                strCurPwd = FTApplication.Zip.DecryptString(r.Item("pwd").ToString)
                If Not strCurPwd.CompareTo(sPassword) = 0 Then
                  encrypt_pwd = FTApplication.Zip.EncryptString(sPassword)
                  If encrypt_pwd.Length = 0 Then
                    Call FTErrorLogger.Log(Err, "Can't encrypt password when updating", "CDatabase_AddFolderPassword()", "")
                    Return False
                  End If
                  With r
                    .BeginEdit()
                    .Item("pwd") = encrypt_pwd
                    .EndEdit()
                    da.Update(myDs)
                  End With
                End If
              End If
            Else
              encrypt_pwd = FTApplication.Zip.EncryptString(sPassword)
              If encrypt_pwd.Length = 0 Then
                Call FTErrorLogger.Log(Err, "Can't encrypt password when adding new", "CDatabase_AddFolderPassword()", "")
                Return False
              End If
              Dim rowI As DataRow = myDs.NewRow
              With rowI
                .BeginEdit()
                .Item("pwd") = encrypt_pwd
                .Item("ID") = universalID
                .EndEdit()
              End With
              myDs.Rows.Add(rowI)
              da.Update(myDs)
            End If
          End Using
        End Using
      End Using
    End Using
    Return True
  End Function
  'gets the password of the folder
  Public Function GetFolderPassword(Optional ByVal universalID As String = "", Optional ByVal folderID As String = "", Optional ByVal StoreID As String = "") As String
    ' Returns a folder's decrypted password. universalID takes precedence; without it, both
    ' folderID and StoreID are needed to find the universal ID through GeneralINFO. With neither
    ' available, or with no Security row, the result is "".
    Using command As New SQLiteCommand(Connection)
      If Not universalID.Length = 0 Then
        command.CommandText = "SELECT pwd FROM Security WHERE ID = @universalID"
        command.Parameters.Add("@universalID", DbType.String).Value = universalID
      ElseIf Not folderID.Length = 0 And Not StoreID.Length = 0 Then
        command.CommandText = "SELECT s.pwd FROM Security s, GeneralInfo g WHERE (s.ID = g.universalID) AND (g.folderID = @folderID) AND (g.storeID = @StoreID)"
        command.Parameters.Add("@folderID", DbType.String).Value = folderID
        command.Parameters.Add("@StoreID", DbType.String).Value = StoreID
      Else
        Return ""
      End If
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          Dim pwd As String = reader(0).ToString
          Return FTApplication.Zip.DecryptString(pwd)
        End If
      End Using
    End Using
    Return ""
  End Function
  ' removes the folder password from the database
  Public Sub RemoveFolderPassword(ByVal universalID As String)
    ' Deletes the folder's Security row; an empty ID does nothing, and the master password is not
    ' affected.
    If universalID.Length = 0 Then Exit Sub
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "DELETE FROM Security WHERE ID = @universalID"
      command.Parameters.Add("@universalID", DbType.String).Value = universalID
      command.ExecuteNonQuery()
    End Using
  End Sub
  'Read Recipient
  Public Function GetRecipientByMail(ByVal sEmail As String) As CRecipient
    ' Reads the first Recipients row with this address, from any folder, into a new CRecipient, or
    ' returns Nothing. eMail is taken from the argument rather than from the stored value, and the
    ' three date columns are parsed from their stored text with Date.Parse.
    Dim ReturnValues As CRecipient = Nothing
    Using Command As New SQLiteCommand(Connection)
      Command.CommandText = "SELECT fullname, lastupdated, lastreceived, bool, status, StatusChanged FROM Recipients WHERE email = @sEmail"
      Command.Parameters.Add("@sEmail", DbType.String).Value = FTHelper.DoubleApostrophe(sEmail, False)
      Using Reader As SQLiteDataReader = Command.ExecuteReader()
        If Reader.HasRows Then
          Reader.Read()
          ReturnValues = New CRecipient
          With ReturnValues
            .Name = Reader("fullname").ToString
            .eMail = sEmail
            .LastUpdate = Date.Parse(Reader("lastupdated").ToString)
            .LastReceived = Date.Parse(Reader("lastreceived").ToString)
            .isPresent = Convert.ToBoolean(Reader("bool"))
            .Status = CType(Convert.ToInt32(Reader("status")), CRecipient.eRights)
            .LastStatusChange = Date.Parse(Reader("StatusChanged").ToString)
          End With
        End If
      End Using
    End Using
    Return ReturnValues
  End Function
  'get the last change of USerRights
  Public Function GetUsersRightsModificationTime(ByVal folderID As String) As String
    ' Returns the newest StatusChanged of the folder's recipients, converted to UTC, as
    ' "yyyy/MM/dd/HH/mm/ss". Sorting happens on the stored text, which matches time order because
    ' of the fixed "yyyy-MM-dd HH:mm:ss" format. With no recipients, the default Date is formatted
    ' without UTC conversion, giving the minimum date in the same slash-separated layout.
    Dim tempDate As DateTime
    Dim ReturnValue As String = ""
    Using comm As New SQLiteCommand(Connection)
      comm.CommandText = "SELECT StatusChanged FROM Recipients WHERE StatusChanged IS NOT NULL AND folderID = @folderID ORDER BY StatusChanged DESC"
      comm.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = comm.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          tempDate = Date.Parse(reader("StatusChanged").ToString)
          With tempDate.ToUniversalTime
            ReturnValue = .ToString("yyyy") + "/" + .ToString("MM") + "/" + .ToString("dd") + "/" + .ToString("HH") + "/" + .ToString("mm") + "/" + .ToString("ss")
            Return ReturnValue
          End With
        End If
      End Using
      ' Reached only when no row was found, so tempDate still holds its default value.
      With tempDate
        ReturnValue = .ToString("yyyy") + "/" + .ToString("MM") + "/" + .ToString("dd") + "/" + .ToString("HH") + "/" + .ToString("mm") + "/" + .ToString("ss")
      End With
    End Using
    Return ReturnValue
  End Function
  ''' <summary>
  ''' Second phase of update logging: fills in the placeholder row that LogEntryStart wrote for this
  ''' item. The row is found by universal ID, taken from ID when given or resolved through the
  ''' ShareLite session from the item's entry ID and store. If no ID can be resolved or no row
  ''' exists, every remaining placeholder row (subject '&lt;{notset}&gt;') is deleted instead.
  ''' Otherwise the first matching row receives the item's entry ID, subject, type, modification
  ''' time and, when available, its info text.
  ''' </summary>
  Public Sub LogEntryEnd(ByVal Item As Object, Optional ByVal ID As String = "")
    Dim strEntryId As String = ""
    If Item Is Nothing Then Exit Sub
    ' check whether folder of this item is in ignore update logs for administrative purposes
    If Not FTApplication.LogUpdates Then Exit Sub
    ' Uses the same skip checks as LogEntryStart, applied to the item's parent folder, so an entry
    ' skipped at start is not searched for here.
    If FTApplication.CurrentApplication.CheckLastEventForLogging(Item.Parent.EntryID) Then Exit Sub
    If FTApplication.CurrentApplication.IsFolderInIgnoreUpdateLogs(Item.Parent.EntryID) Then Exit Sub

    If Len(ID) = 0 Then
      Try
        ' A failed session lookup leaves the ID empty, which leads to the placeholder cleanup
        ' below.
        strEntryId = FTApplication.ShareLiteSession.GetItemFromID(, Item.EntryID, Item.Parent.StoreID).ID
      Catch
      End Try
    Else
      strEntryId = ID
    End If
    Using myCommand As New SQLiteCommand(Connection)
      If strEntryId.Length = 0 Then
        myCommand.CommandText = "DELETE FROM LogEntries WHERE subject = '<{notset}>'"
        myCommand.ExecuteNonQuery()
        Exit Sub
      End If
      Dim bEntryFound As Boolean
      Dim iItemType As Integer
      iItemType = FTHelper.GetItemIndexByClass(Item.MessageClass)
      ' Searches by the universal ID that LogEntryStart wrote into itemId; the item's own entry ID
      ' replaces it below.
      myCommand.CommandText = "SELECT * FROM LogEntries WHERE itemId = @universalID"
      myCommand.Parameters.Add("@universalID", DbType.String).Value = strEntryId
      Using reader As SQLiteDataReader = myCommand.ExecuteReader()
        bEntryFound = reader.HasRows
      End Using
      If Not bEntryFound Then
        myCommand.CommandText = "DELETE FROM LogEntries WHERE subject = '<{notset}>'"
        myCommand.ExecuteNonQuery()
        Exit Sub
      End If
      ' The adapter runs the same SELECT again with its bound parameter, and the command builder
      ' derives the UPDATE from it.
      Using da As New SQLiteDataAdapter(myCommand)
        Using myDs As New DataTable
          Using builder As New SQLiteCommandBuilder(da)
            da.Fill(myDs)
            Dim r As DataRow
            If myDs.Rows.Count Then
              r = myDs.Rows(0)
              With r
                ' we should only update Entries which are in the Recipients Table and really belong to this entry
                ' aka ensure, that the ItemId hasn't changed (o.E. Activity Item is sent out)
                .BeginEdit()
                .Item("itemId") = Item.EntryID.ToString
                Dim tmpSubject As String
                tmpSubject = IIf(Item.Subject Is Nothing, "", Item.Subject)
                ' An empty subject is stored as a single space, so the row no longer matches the
                ' placeholder subject and survives later placeholder cleanups.
                .Item("subject") = IIf(tmpSubject.Length = 0, " ", FTHelper.DoubleApostrophe(tmpSubject, False))
                .Item("itemType") = iItemType
                ' LastModificationTime is late-bound, so Convert.ToDateTime turns it into a Date
                ' before it is formatted in the sortable text format that CleanUpdateLogs
                ' compares.
                .Item("modificationDate") = Convert.ToDateTime(Item.LastModificationTime).ToString("yyyy-MM-dd HH:mm:ss")
                Dim myinfoStr As String = GetInfoByItem(Item)
                ' Len returns an Integer used as a Boolean, so info is only written when
                ' GetInfoByItem produced text; otherwise the column keeps its default "".
                If Len(myinfoStr) Then
                  .Item("info") = myinfoStr
                End If
                .EndEdit()
                da.Update(myDs)
              End With
            End If
          End Using
        End Using
      End Using
    End Using
  End Sub
  ''' <summary>
  ''' First phase of update logging for an item action in a folder. After the same skip checks as
  ''' LogEntryEnd, it resolves the folder and makes sure LogFolders has a row for it, inserting
  ''' name, type and path or refreshing only the path. It then gets or creates the LogModifiers ID
  ''' for modifiedBy, with "[me]" standing for the current user. A delete with an ItemEntryID copies
  ''' the item's earlier entry; every other action inserts a placeholder row keyed by universalID
  ''' for LogEntryEnd to complete.
  ''' </summary>
  Public Sub LogEntryStart(ByVal universalID As String, ByVal folderID As String, ByVal Action As ItemActions, ByVal sentDate As Date, Optional ByVal modifiedBy As String = "", Optional ByVal ItemEntryID As String = "")
    ' check whether folder of this item is in ignore update logs for administrative purposes
    If Not FTApplication.LogUpdates Then Exit Sub
    If universalID.Length = 0 Or folderID.Length = 0 Then Exit Sub
    If FTApplication.CurrentApplication.CheckLastEventForLogging(folderID) Then Exit Sub
    If FTApplication.CurrentApplication.IsFolderInIgnoreUpdateLogs(folderID) Then Exit Sub
    Dim myFolder As RDOFolder = Nothing
    Try
      myFolder = FTApplication.RDOSession.GetFolderFromID(folderID)
    Catch
    End Try
    ' A folder ID the session cannot open ends logging silently.
    If myFolder Is Nothing Then Exit Sub
    If modifiedBy.Length = 0 Then modifiedBy = "[me]"
    Dim modifierId As String
    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "SELECT * FROM LogFolders WHERE folderId = @folderID AND storeId = @storeID"
      myCommand.Parameters.Add("@folderID", DbType.String).Value = myFolder.EntryID
      myCommand.Parameters.Add("@storeID", DbType.String).Value = myFolder.StoreID
      Using da As New SQLiteDataAdapter(myCommand)
        Using myDs As New DataTable("LogFolders")
          Dim r As DataRow
          Using builder As New SQLiteCommandBuilder(da)
            da.Fill(myDs)
            ' LogFolders is keyed on entry ID and store ID, both taken from the resolved folder
            ' rather than from the folderID argument.
            If myDs.Rows.Count = 0 Then
              r = myDs.NewRow
              With r
                .BeginEdit()
                .Item("folderId") = myFolder.EntryID
                .Item("storeId") = myFolder.StoreID
                .Item("name") = FTHelper.DoubleApostrophe(myFolder.Name, False)
                .Item("folderType") = FTHelper.GetItemIndexByClass(myFolder.DefaultMessageClass)
                .Item("path") = FTHelper.DoubleApostrophe(CObj(myFolder).FolderPath, False)
                .EndEdit()
              End With
              myDs.Rows.Add(r)
              da.Update(myDs)
            Else
              r = myDs.Rows(0)
              With r
                .BeginEdit()
                .Item("path") = FTHelper.DoubleApostrophe(CObj(myFolder).FolderPath, False)
                .EndEdit()
                da.Update(myDs)
              End With
            End If
          End Using
        End Using
      End Using
    End Using
    Using myCommand As New SQLiteCommand(Connection)
      ' Modifiers are matched by stored full name. A new name gets a fresh GUID as its modifierId,
      ' which then identifies it in every LogEntries row.
      myCommand.CommandText = "SELECT * FROM LogModifiers WHERE fullName = @modifiedBy"
      myCommand.Parameters.Add("@modifiedBy", DbType.String).Value = FTHelper.DoubleApostrophe(modifiedBy, False)
      Using da As New SQLiteDataAdapter(myCommand)
        Using myDs As New DataTable("LogModifiers")
          Dim r As DataRow
          Using builder As New SQLiteCommandBuilder(da)
            da.Fill(myDs)
            r = Nothing
            If myDs.Rows.Count = 0 Then
              r = myDs.NewRow
              With r
                .BeginEdit()
                .Item("modifierId") = FTHelper.CreateGUID()
                .Item("fullName") = FTHelper.DoubleApostrophe(modifiedBy, False)
                .EndEdit()
              End With
              myDs.Rows.Add(r)
              da.Update(myDs)
            Else
              r = myDs.Rows(0)
            End If
            modifierId = r.Item("modifierId").ToString
          End Using
        End Using
      End Using
    End Using
    ' Only deletes that name the item's entry ID take this path; deletes without one fall into the
    ' placeholder branch. If the item has no earlier log row, the method returns without logging
    ' anything.
    If Action = ItemActions.ItemDeleted And Not Len(ItemEntryID) = 0 Then
      Using myCommand As New SQLiteCommand(Connection)
        myCommand.CommandText = "SELECT * FROM LogEntries WHERE itemId = @ItemEntryID"
        myCommand.Parameters.Add("@ItemEntryID", DbType.String).Value = ItemEntryID
        Using da As New SQLiteDataAdapter(myCommand)
          Using myDs As New DataTable
            da.Fill(myDs)
            If myDs.Rows.Count = 0 Then Exit Sub
            Dim r As DataRow = myDs.Rows(0)
            Using myInsert As New SQLiteCommand(Connection)
              ' The delete row copies itemId, subject and itemType from the earlier entry, so the
              ' deletion is logged with the item's last known subject and type. Its
              ' modificationDate is the current time.
              myInsert.CommandText = "INSERT INTO LogEntries (itemId, storeId, subject, itemType, folderId, action, modificationDate, sentDate, modifierId) VALUES(@itemID, @storeID, @subject, @itemType, @folderID, @action, @timeNow, @sentDate, @modifierID)"
              myInsert.Parameters.Add("@itemID", DbType.String).Value = r("itemId")
              myInsert.Parameters.Add("@storeID", DbType.String).Value = myFolder.StoreID
              myInsert.Parameters.Add("@subject", DbType.String).Value = r("subject")
              myInsert.Parameters.Add("@itemType", DbType.Int32).Value = r("itemType")
              myInsert.Parameters.Add("@folderID", DbType.String).Value = folderID
              myInsert.Parameters.Add("@action", DbType.Int32).Value = Convert.ToInt32(Action)
              myInsert.Parameters.Add("@timeNow", DbType.String).Value = Now.ToString("yyyy-MM-dd HH:mm:ss")
              myInsert.Parameters.Add("@sentDate", DbType.String).Value = sentDate.ToString("yyyy-MM-dd HH:mm:ss")
              myInsert.Parameters.Add("@modifierID", DbType.String).Value = modifierId
              myInsert.ExecuteNonQuery()
            End Using
          End Using
        End Using
      End Using
    Else
      Using myCommand As New SQLiteCommand(Connection)
        ' The placeholder subject and itemType 0 mark the row as incomplete until LogEntryEnd
        ' fills it in or deletes leftover placeholders.
        myCommand.CommandText = "INSERT INTO LogEntries (itemId, storeId, subject, itemType, folderId, action, modificationDate, sentDate, modifierId) VALUES(@universalID, @storeID, '<{notset}>', 0, @folderID, @action, @timeNow, @sentDate, @modifierID)"
        myCommand.Parameters.Add("@universalID", DbType.String).Value = universalID
        myCommand.Parameters.Add("@storeID", DbType.String).Value = myFolder.StoreID
        myCommand.Parameters.Add("@folderID", DbType.String).Value = folderID
        myCommand.Parameters.Add("@action", DbType.Int32).Value = Convert.ToInt32(Action)
        myCommand.Parameters.Add("@timeNow", DbType.String).Value = Now.ToString("yyyy-MM-dd HH:mm:ss")
        myCommand.Parameters.Add("@sentDate", DbType.String).Value = sentDate.ToString("yyyy-MM-dd HH:mm:ss")
        myCommand.Parameters.Add("@modifierID", DbType.String).Value = modifierId
        myCommand.ExecuteNonQuery()
      End Using
    End If
  End Sub
  'Get Info of the selected Item
  Private Function GetInfoByItem(ByVal Item As Object) As String
    Dim minfo As String = ""
    Dim Calendar As Redemption.RDOAppointmentItem = Nothing
    Dim Task As Redemption.RDOTaskItem = Nothing
    Dim Mail As Redemption.RDOMail = Nothing
    Dim Activity As Redemption.RDOJournalItem = Nothing
    Dim SentItems As Redemption.RDOFolder = Nothing

    Select Case Item.MessageClass
      Case "IPM.Appointment"
        Try
          Calendar = CType(Item, Redemption.RDOAppointmentItem)
        Catch
        End Try
        If Calendar Is Nothing Then Return ""
        ' An all-day event records only the date. A timed appointment with zero duration matches
        ' neither branch and yields "".
        If Calendar.AllDayEvent Then
          minfo = "<StartDate>" + Calendar.Start.ToString("d") + "</StartDate>"
          minfo = minfo + "<allday>"
        ElseIf Calendar.Duration > 0 Then
          minfo = "<StartDate>" + Calendar.Start.ToString("d") + " " + FTHelper.GetShortTimeString(Calendar.Start) + "</StartDate>"
          minfo = minfo + "<duration>" + FTHelper.GetStringFromMinutes(Calendar.Duration) + "</duration>"
        End If
        Calendar = Nothing
      Case "IPM.Task"
        Try
          Task = CType(Item, Redemption.RDOTaskItem)
        Catch
        End Try

        If Task Is Nothing Then Return ""
        ' Nothing as a Date is the minimum date, so DateDiff is non-zero exactly when the due date
        ' is anything else; the Long result is used as a Boolean.
        If DateDiff(DateInterval.Second, Task.DueDate, Nothing) Then
          minfo = "<DueDate>" + Task.DueDate.ToString("d") + "</DueDate>"
        Else
          minfo = "<DueDate>" + FTApplication.GetLocalizedText("frmUpdatesLog", "constNone") + "</DueDate>"
        End If
        Task = Nothing
      Case "IPM.Mail", "IPM.Post", "IPM.Note"
        Try
          Mail = CType(Item, Redemption.RDOMail)
          SentItems = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail)
        Catch
        End Try
        If Mail Is Nothing Or SentItems Is Nothing Then Return ""
        ' Comparing the parent's entry ID with the default Sent Items folder decides whether
        ' SentOn or ReceivedTime is reported.
        If Mail.Parent.EntryID = SentItems.EntryID Then
          minfo = "<SentDate>" + Mail.SentOn.ToString("d") + " " + FTHelper.GetShortTimeString(Mail.SentOn) + "</SentDate>"
        Else
          minfo = "<receivedDate>" + Mail.ReceivedTime.ToString("d") + " " + FTHelper.GetShortTimeString(Mail.ReceivedTime) + "</receivedDate>"
        End If
        SentItems = Nothing
        Mail = Nothing
      Case "IPM.Activity"
        Try
          Activity = CType(Item, Redemption.RDOJournalItem)
        Catch
        End Try
        If Activity Is Nothing Then Return ""
        ' Activity start times are converted with ToLocalTime before formatting, unlike
        ' appointment starts.
        minfo = "<StartDate>" + Activity.Start.ToLocalTime.ToString("d") + " " + FTHelper.GetShortTimeString(Activity.Start.ToLocalTime) + "</StartDate>"
        If Activity.Duration > 0 Then
          minfo = minfo + "<duration>" + FTHelper.GetStringFromMinutes(Activity.Duration) + "</duration>"
        End If
        Activity = Nothing
    End Select
    Return minfo
  End Function
  ' returns true if there are logs for this folderID in the database
  Public Function IsLogForFolder(ByVal folderID As String) As Boolean
    ' True when LogFolders has a row for this folder ID in any store; otherwise the Boolean
    ' function's default, False, is returned.
    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "SELECT COUNT(folderId) FROM LogFolders WHERE folderId = @folderID"
      myCommand.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = myCommand.ExecuteReader
        If reader.HasRows Then
          reader.Read()
          If Convert.ToInt32(reader(0)) > 0 Then Return True
        End If
      End Using
    End Using
  End Function
  ' checks and regulates the entries in the LogEntries database
  Public Sub CleanUpdateLogs()
    ' check for at least 50000 entries delete 3 months back
    ' check for at least 20000 entries delete 1 month back
    ' check for at least 20000 entries keep only the newest 10000 entries

    ' first, check whether more than 50000 entries exist and delete records older than 3 month
    Dim maxModDate As Date
    Dim iCountEntries As Integer
    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "select COUNT(itemId) FROM LogEntries"
      Using reader As SQLiteDataReader = myCommand.ExecuteReader()
        ' COUNT always returns one row, and HasRows compared with 0 is only true when no row came
        ' back.
        If reader.HasRows = 0 Then Exit Sub
        reader.Read()
        iCountEntries = Convert.ToInt32(reader(0))
      End Using
    End Using
    ' Each stage counts again after deleting and stops once the table is small enough. Example:
    ' with 60000 rows, the three-month purge leaves 35000, the one-month purge leaves 26000, and
    ' the last stage deletes the oldest 16000, keeping 10000. Fewer than 50000 rows at the start
    ' means nothing is deleted, however old the entries are.
    If iCountEntries < 50000 Then Exit Sub
    maxModDate = Now.AddMonths(-3)
    Using myCommand As New SQLiteCommand(Connection)
      ' datetime() parses both sides, which works because modificationDate is written as
      ' "yyyy-MM-dd HH:mm:ss". Rows whose text datetime() cannot parse compare as NULL and are
      ' kept.
      myCommand.CommandText = "DELETE FROM LogEntries WHERE datetime(modificationDate) < datetime(@modificationDate)"
      myCommand.Parameters.Add("@modificationDate", DbType.String).Value = maxModDate.ToString("yyyy-MM-dd HH:mm:ss")
      myCommand.ExecuteNonQuery()
    End Using

    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "select COUNT(itemId) FROM LogEntries"
      Using reader As SQLiteDataReader = myCommand.ExecuteReader()
        If reader.HasRows = 0 Then Exit Sub
        reader.Read()
        iCountEntries = Convert.ToInt32(reader(0))
      End Using
    End Using
    If iCountEntries < 20000 Then Exit Sub
    maxModDate = Now.AddMonths(-1)
    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "DELETE FROM LogEntries WHERE datetime(modificationDate) < datetime(@modificationDate)"
      myCommand.Parameters.Add("@modificationDate", DbType.String).Value = maxModDate.ToString("yyyy-MM-dd HH:mm:ss")
      myCommand.ExecuteNonQuery()
    End Using

    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "select COUNT(itemId) FROM LogEntries"
      Using reader As SQLiteDataReader = myCommand.ExecuteReader()
        If reader.HasRows = 0 Then Exit Sub
        reader.Read()
        iCountEntries = Convert.ToInt32(reader(0))
      End Using
    End Using
    If iCountEntries < 20000 Then Exit Sub

    ' Loads the whole table sorted oldest first and marks every row except the newest 10000 as
    ' deleted. When Update runs, the command builder turns those marks into DELETE statements
    ' keyed on the primary key.
    Using da As New SQLiteDataAdapter("SELECT * FROM LogEntries ORDER BY modificationDate ASC", Connection)
      Using myDs As New DataTable("LogEntries")
        Using builder As New SQLiteCommandBuilder(da)
          da.Fill(myDs)
          Dim iDelete As Integer = myDs.Rows.Count - 10000
          For iX As Integer = 0 To iDelete - 1
            myDs.Rows(iX).Delete()
          Next
          da.Update(myDs)
        End Using
      End Using
    End Using
  End Sub
  ' checks, whether this folder is shared
  Public Function IsSharedFolder(ByVal folderID As String) As Boolean
    ' True when at least one recipient row exists for the folder, whether or not any recipient is
    ' active.
    Using command As New SQLiteCommand(Connection)
      command.CommandText = "SELECT COUNT(*) FROM Recipients WHERE folderID = @folderID"
      command.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = command.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          If Convert.ToInt32(reader(0)) > 0 Then Return True
        End If
      End Using
    End Using
    Return False
  End Function
  ''' <summary>
  ''' Returns the path column of the folder's first GeneralINFO row, or "" when there is none.
  ''' </summary>
  Public Function GetFolderPath(ByVal folderID As String) As String
    Dim myPath As String = ""
    Using myCommand As New SQLiteCommand(Connection)
      myCommand.CommandText = "SELECT path FROM GeneralINFO WHERE folderID = @folderID"
      myCommand.Parameters.Add("@folderID", DbType.String).Value = folderID
      Using reader As SQLiteDataReader = myCommand.ExecuteReader()
        If reader.HasRows Then
          reader.Read()
          myPath = reader(0).ToString
        End If
      End Using
    End Using
    Return myPath
  End Function
  ''' <summary>
  ''' Sets up a localized shared subfolder under the default inbox and seeds it with a read-me
  ''' document copied from the install directory, named after the current language with a ".doc"
  ''' extension. Errors from Add are ignored, so an existing folder with that name is reused when it
  ''' is fetched by name afterwards. Nothing is copied if the folder already holds items. Other
  ''' errors jump to myError and are logged.
  ''' </summary>
  Private Sub AddSharedDocumentsFolder()
    Dim myFileSrc As String
    Dim myFolder As RDOFolder = Nothing
    Dim mySharedFolder As RDOFolder = Nothing
    On Error GoTo myError
    Dim myReg As New FTRegistry

    myReg.Init(FTRegistry.RegistryLocation.CurrentUser)

    myFileSrc = FTApplication.InstallDir

    myFolder = FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)
    On Error Resume Next
    mySharedFolder = myFolder.Folders.Add(FTApplication.GetLocalizedText("clsFixAdd", "Shared"))

    On Error GoTo myError
    myFileSrc = myFileSrc + FTApplication.Language + ".doc"


    mySharedFolder = myFolder.Folders.Item(FTApplication.GetLocalizedText("clsFixAdd", "Shared"))
    If mySharedFolder.Items.Count Then Exit Sub

    ' The copied file comes back as an item. A Nothing result leaves nothing to rename, so the
    ' method ends quietly.
    Dim myNewDocument As Object = FTApplication.CurrentApplication.CopyFileToOutlook(myFileSrc, mySharedFolder)

    If myNewDocument Is Nothing Then Exit Sub

    myNewDocument.Subject = FTApplication.GetLocalizedText("clsFixAdd", "ReadMe")
    myNewDocument.Save()
    myNewDocument = Nothing

    Exit Sub
myError:
    Call FTErrorLogger.Log(Err, Err.Description, "cFixDataBase()_Add_Shared_Documents()", " Line = " + CStr(Erl))
  End Sub
#Region "IDisposable Support"
  ''' <summary>
  ''' Set once Dispose has run, so a repeated call does nothing.
  ''' </summary>
  Private disposedValue As Boolean ' To detect redundant calls

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If _connection IsNot Nothing Then
          _connection.Dispose()
          _connection = Nothing
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

  ''' <summary>
  ''' Runs the cleanup above and tells the garbage collector that no finalization is needed.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region
  ''' <summary>
  ''' ItemActions enumeration
  ''' </summary>
  Public Enum ItemActions As Integer
    ''' <summary>
    ''' These values are stored as integers in LogEntries.action. LogEntryStart handles ItemDeleted
    ''' specially by copying the item's earlier log row.
    ''' </summary>
    ItemAdded = 1
    ItemChanged = 2
    ItemDeleted = 3
  End Enum
End Class
