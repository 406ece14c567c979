' Builds an update mail for a folder and leaves it as a draft in Drafts. InitializeUpdate reads
' the folder's active rows from the SQLite Recipients table into m_Clients and m_RecStr, and
' CreateUpdateMails needs both. CreateUpdateMails then gets the folder's storage folder and
' storage file, writes a header onto the folder and calls Send. It renames or encrypts the data
' file, zips it with an info file into the temporary sending folder, and passes the zip name to
' Prepare4Send. Prepare4Send creates the draft addressed by BCC and attaches the zip.
' SetLastUpdates runs separately and stamps the recipients' lastupdated time.
Imports Redemption
Imports shareLite3
Imports VelveVik.SecurityEdition
Imports System.Data.SQLite
Public Class FTUpdateMail

  ''' <summary>
  ''' Receives the draft created by Prepare4Send through its ByRef parameter; it is left unchanged
  ''' when no recipient address is found.
  ''' </summary>
  Public UpMail As Redemption.RDOMail

  Public pb As Boolean

  ''' <summary>
  ''' One CRecipient for each active row with a non-blank address, rebuilt by InitializeUpdate; it
  ''' is the address list when no storage file key is passed.
  ''' </summary>
  Dim m_Clients As Collection = New Collection

  Dim dMaxLastModificationTime As Date

  ''' <summary>
  ''' Recipient block built by InitializeUpdate and appended under the encoded folder path in
  ''' vOutput(0).
  ''' </summary>
  Dim m_RecStr As String

  ''' <summary>
  ''' With an empty key, the folder EntryID selects the storage file and the mail goes to all of
  ''' m_Clients. With a key, the key selects the storage file and the mail goes only to the address
  ''' in its second delimited field. InitializeUpdate must still succeed in both cases, so the
  ''' folder needs at least one active recipient.
  ''' </summary>
  Public Sub CreateUpdateMails(ByVal oFolder As Redemption.RDOFolder, Optional ByVal pStorageFileKey As String = "")
    Try
      ' Five fields, joined with Delimiter into CustomInfo: encoded path plus recipient block,
      ' universal ID, user name, user email and own GUID.
      Dim vOutput(4) As String
      Dim tMail2Create As Collection = New Collection
      Dim oInfoFile As FTInfoFile
      Dim strFilePath, strFileName, strEncryptedFilePath, strZipFileName As String
      Dim strPassword As String
      Dim errorCode As VelveVik.SecurityEdition.eErrors
      Dim vFiles2Zip As List(Of String) = Nothing
      Dim intPointer As Short
      Dim intStrLen As Short
      Dim intNameLen As Short
      Dim oStorageFiles As StorageFiles = Nothing
      Dim oStorageFile As StorageFile = Nothing
      Dim oStorageFolder As Folder = Nothing

      Dim vRecList As String()
      Dim slRec As CRecipient = New CRecipient


      If oFolder Is Nothing Then
        FTErrorLogger.Log(Err, "No folder passed for sub", "CUpdateMail_CreateUpdateMails()", "")
        Exit Sub
      End If

      ' Returns False when the folder has no active row with an address; its own errors are raised
      ' and end in the outer Catch.
      If Not InitializeUpdate(oFolder) Then
        FTErrorLogger.Log(Err, "Not initialized before", "CUpdateMail_CreateUpdateMails()", "")
        Exit Sub
      End If

      Dim tempPath As String = FTApplication.PersonalDir & FTHelper.TemporalFolderName(FTHelper.TempType.ch_Sending)
      Dim tID As String

      If pStorageFileKey = "" Then
        tID = oFolder.EntryID
      Else
        tID = pStorageFileKey
        ' A key must hold at least two delimited fields; with fewer, vRecList(1) throws and the
        ' outer Catch ends the send.
        vRecList = Split(pStorageFileKey, FTApplication.Delimiter)
        slRec = New CRecipient
        slRec.eMail = vRecList(1)
        tMail2Create.Add(slRec)
      End If

      'Now information for creating shareLite message
      Try
        ' Any lookup failure leaves oStorageFolder as Nothing, which the check below reports.
        oStorageFolder = FTApplication.ShareLiteSession.Folders.Find(, oFolder.EntryID, oFolder.StoreID)
      Catch
      End Try
      If oStorageFolder Is Nothing Then
        FTErrorLogger.Log(Err, oFolder.FolderPath & " folder not found in shareLite collection", "CUpdateMail_CreateUpdateMails()", "")
        Exit Sub
      End If
      Dim sUniversalID As String = oStorageFolder.ID
      If Len(sUniversalID) = 0 Then
        FTErrorLogger.Log(Err, oFolder.FolderPath & " folder, no universal ID", "CUpdateMail_CreateUpdateMails()", "")
        Exit Sub
      End If

      vOutput(0) = FTConverter.FolderPathEncode(oFolder, sUniversalID) & vbNewLine & m_RecStr
      vOutput(1) = sUniversalID
      vOutput(2) = FTApplication.UserInfo.FullName
      vOutput(3) = FTApplication.UserInfo.Email
      vOutput(4) = FTApplication.Database.GetMyGUID

      Try
        oStorageFiles = FTApplication.ShareLiteSession.StorageFiles
        oStorageFile = oStorageFiles.Item(tID)
      Catch
      End Try
      If oStorageFile Is Nothing Then
        FTHelper.SaveDebugInfo(1, "CUpdateMail_CreateUpdateMails()", oFolder.FolderPath & " folder, can't get storage file object")
        Exit Sub
      End If

      ' The header is stored before Send is called with the same key that fetched the storage
      ' file.
      oStorageFolder.CustomInfo = Join(vOutput, FTApplication.Delimiter)
      oStorageFolder.Send(tID)

      'Let' s check if storage file is locked before sending it and if has a path

      If oStorageFile.isLocked Then
        FTErrorLogger.Log(Err, oFolder.FolderPath & " folder's storage file is locked", "CUpdateMail_CreateUpdateMails()", "")
        Exit Sub
      End If

      strFilePath = oStorageFile.Path

      If Not IO.File.Exists(strFilePath) Then
        FTErrorLogger.Log(Err, oFolder.FolderPath & " folder's storage file not found Path = " & strFilePath, "CUpdateMail_CreateUpdateMails()", "")
        Exit Sub
      End If

      ' Only the collection entry is removed; the file at strFilePath is still used below, and a
      ' failed removal is ignored.
      Try
        oStorageFiles.Remove(tID)
      Catch
      End Try

      ' sExtension names the zip that is attached, and sExtensionSHL names the inner data file;
      ' "txt" and "dat" apply when the registry has no value.
      Dim sExtension As String = FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "Extension", "txt")
      Dim sExtensionSHL As String = FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "ExtensionSHL", "dat")

      '****************************************************************************
      'Let's create the thing with the extension and all that stuff
      'Remember, let' s find where it starts on the string "SHL"

      intPointer = InStr(Len(strFilePath) - 10, strFilePath, "SHL")

      ' The name is taken from the "SHL" found in the last 11 characters, minus a 4-character
      ' extension. For example, "C:\t\SHL123.tmp" (length 15) gives intPointer 6, intStrLen 11 and
      ' intNameLen 6, so the result is "SHL123". If "SHL" is absent, Mid gets a start of 0 and
      ' throws, which ends in the outer Catch.
      intStrLen = Len(strFilePath) - 4
      intNameLen = intStrLen - intPointer + 1

      Dim strFileNameWithOutExtension As String

      strFileNameWithOutExtension = Mid(strFilePath, intPointer, intNameLen)
      strFileName = strFileNameWithOutExtension + "." + sExtension

      ' An ActivationState of -100 always takes the plain rename branch, whatever the folder's
      ' encryption setting.
      If Not CInt(FTApplication.Zip.ActivationState) = -100 And FTApplication.Database.IsEncrypted(oFolder.EntryID, "") Then
        strZipFileName = strFilePath
        ' Cutting three characters keeps the dot, so "C:\t\SHL123.tmp" with "dat" becomes
        ' "C:\t\SHL123.cry.dat".
        strEncryptedFilePath = Mid(strFilePath, 1, Len(strFilePath) - 3) & "cry." & sExtensionSHL

        strPassword = FTApplication.Database.GetPassword("", oFolder.EntryID, oFolder.StoreID)
        If Len(strPassword) = 0 Then
          ' The typed value serves this send only. Cancel yields an empty string, which ends the
          ' send.
          strPassword = InputBox("Password error, please enter password for encryption, for this time only:", "No password found")
          ' Runs whenever the prompt was shown, even when the user typed nothing.
          FTApplication.Database.RemoveMasterPassword(False)
          If Len(strPassword) = 0 Then
            FTErrorLogger.Log(Err, oFolder.FolderPath & " folder, no password for encryption", "CUpdateMail_CreateUpdateMails()", "")
            Exit Sub
          End If
        End If
        ' The encrypted copy becomes the file to zip; the unencrypted source is deleted
        ' afterwards, and a failed delete is ignored.
        errorCode = FTApplication.Zip.EncryptFile(strZipFileName, strEncryptedFilePath, strPassword, True)
        strFilePath = strEncryptedFilePath
        If errorCode <> SecurityEdition.eErrors.NO_ERROR Then
          FTErrorLogger.Log(Err, oFolder.FolderPath & " folder, can't encrypt data, error from encryption component = " & errorCode, "CUpdateMail_CreateUpdateMails()", "")
          Exit Sub
        End If
        Try
          Kill(strZipFileName)
        Catch
        End Try

      Else
        ' "C:\t\SHL123.tmp" with "dat" becomes "C:\t\SHL123.dat"; an existing file of that name is
        ' deleted first so Rename can succeed.
        strZipFileName = Mid(strFilePath, 1, Len(strFilePath) - 3) & sExtensionSHL
        If IO.File.Exists(strZipFileName) Then Kill(strZipFileName)
        Rename(strFilePath, strZipFileName)

        strFilePath = strZipFileName
      End If

      '****************************************************************************
      'Put the mail information in the info file
      oInfoFile = New FTInfoFile
      ' The zip holds two files, the data file and the info file that FTInfoFile builds from
      ' vOutput(0). It is written under strFileName in the temporary sending folder, the same path
      ' Prepare4Send rebuilds for the attachment.
      vFiles2Zip = New List(Of String)
      vFiles2Zip.Add(strFilePath)
      vFiles2Zip.Add(oInfoFile.GetFile(oFolder, vOutput(0)))
      errorCode = FTApplication.Zip.Zip(tempPath & strFileName, vFiles2Zip, "", 0)

      If errorCode = VelveVik.SecurityEdition.eErrors.NO_ERROR Then
        If pStorageFileKey = "" Then
          Prepare4Send(UpMail, m_Clients, strFileName)
        Else
          Prepare4Send(UpMail, tMail2Create, strFileName)
        End If

      Else
        FTErrorLogger.Log(Err, oFolder.FolderPath & " folder, can't zip folder, error from zip component = " & errorCode, "CUpdateMail_CreateUpdateMails()", "")

      End If

      ' All three deletes share one Try, so the first failure skips the rest.
      Try
        Kill(tempPath & strFileName)
        Kill(vFiles2Zip(0))
        Kill(vFiles2Zip(1))
      Catch
      End Try

      'Let's clean the top level variables quickly

      oStorageFiles = Nothing
      oStorageFile = Nothing
      oStorageFolder = Nothing

      oInfoFile = Nothing

      tMail2Create = Nothing
      slRec = Nothing
      Exit Sub
    Catch ex2 As Exception
      FTErrorLogger.Log(Nothing, ex2.Message, ex2.StackTrace, "")
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' Joins each non-empty address followed by ";"; for example, recipients "a@x" and "" give
  ''' "a@x;". When none remain, it returns before creating any item. Otherwise it adds an item to
  ''' the default Drafts folder, puts the addresses only in BCC and attaches the zip from the
  ''' temporary sending folder.
  ''' </summary>
  Private Sub Prepare4Send(ByRef tMail As Redemption.RDOMail, ByVal Addresses As Collection, ByVal FileName As String)
    Try

      Dim sFullName As String

      Dim slRec As CRecipient = New CRecipient

      Dim sServerAddresses As String = ""

      For Each slRec In Addresses
        ' Any nonzero length counts as True.
        If slRec.eMail.Length Then
          sServerAddresses = sServerAddresses & slRec.eMail & ";"
        End If
      Next

      If sServerAddresses = "" Then Exit Sub

      tMail = (FTApplication.RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderDrafts).Items.Add)

      Dim strSubject As String

      ' A prefix "P" and subject "S" give "P S"; without a prefix, the subject is used alone.
      If FTApplication.TechMailSubjectPrefix <> "" Then
        strSubject = FTApplication.TechMailSubjectPrefix & " "
      Else
        strSubject = ""
      End If
      strSubject = strSubject + FTApplication.TechMailSubject
      tMail.Subject = strSubject

      tMail.BCC = sServerAddresses

      'Add the text to the message unless DoNotSendBody is set
      If CDbl(FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "DoNotSendBody", "0")) = 0 Then
        tMail.Body = "This is a special message generated with " & FTApplication.Title & _
                  " software. Please do not delete! It will be" & Chr(13) & Chr(10) & _
                  "deleted automatically once processed." & Chr(13) & Chr(10) & _
                  Chr(13) & Chr(10) & _
                  "If this message is in the Inbox folder, then you probably don't have the latest version of" & Chr(13) & Chr(10) & _
                  FTApplication.Title & " installed." & Chr(13) & Chr(10) & _
                  Chr(13) & Chr(10) & _
                  "In order to see Microsoft Outlook shared data please download and install " & FTApplication.Title & " from the" & Chr(13) & Chr(10) & _
                  "link below: http://" & FTApplication.Title + ".vendor.example/" & IIf(FTApplication.Title = "ShareO", "try", "trytrial") & "_" & FTApplication.Title & ".asp" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                  "If this message is not in Inbox folder please move it there, and add an exception with the word" & Chr(13) & Chr(10) & strSubject & " to your Rules." & Chr(13) & Chr(10) & "" & Chr(13) & Chr(10) & _
                  "Please visit http://" & FTApplication.Title + ".vendor.example for additional information or support."
      End If
      sFullName = FTApplication.PersonalDir & FTHelper.TemporalFolderName(FTHelper.TempType.ch_Sending) & FileName
      tMail.Attachments.Add(sFullName)
    Catch ex As Exception
      FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
    End Try

  End Sub

  ''' <summary>
  ''' Sets lastupdated to now for the folder's active rows whose stored time is earlier. A row with
  ''' NULL lastupdated is not changed, because datetime(NULL) compares as NULL in SQLite. Errors are
  ''' logged and then raised to the caller as LOGGED_ERROR.
  ''' </summary>
  Public Sub SetLastUpdates(ByVal tFolder As Redemption.RDOFolder)
    On Error GoTo HandleErrors

    If tFolder Is Nothing Then Exit Sub

    Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)

      sqlCmd.CommandText = "UPDATE Recipients SET lastupdated = @lastupdated " & _
                        "WHERE bool = 1 AND datetime(lastupdated) < datetime(@lastupdated)" & _
                        " AND folderID = @folderID"

      ' Local time, in the text form that SQLite datetime() parses for the comparison.
      sqlCmd.Parameters.Add("@lastupdated", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
      sqlCmd.Parameters.Add("@folderID", DbType.String).Value = tFolder.EntryID

      sqlCmd.ExecuteNonQuery()

    End Using
    Exit Sub
HandleErrors:
    FTErrorLogger.Log(Err, Err.Description, "SetLastUpdates", "")
    Err.Raise(FTEnums.MyErrorCodes.LOGGED_ERROR, , "Error was logged already")
  End Sub

  ''' <summary>
  ''' Columns are read by position: 0 is the name, 1 the address, 2 and 3 the dates, and 5 the text
  ''' placed before the address. It returns False when the folder is Nothing, when there are no rows
  ''' or when every address is blank. A date that DateTime.Parse rejects is logged and raised as
  ''' LOGGED_ERROR.
  ''' </summary>
  Private Function InitializeUpdate(ByVal tFolder As Redemption.RDOFolder) As Boolean

    Dim sRec As CRecipient = New CRecipient

    On Error GoTo HandleErrors
    If tFolder Is Nothing Then Exit Function

    Using sqlCmd As New SQLiteCommand(FTApplication.Database.Connection)

      sqlCmd.CommandText = "SELECT * FROM Recipients WHERE bool = 1 AND folderID = @folderID"
      sqlCmd.Parameters.Add("@folderID", DbType.String).Value = tFolder.EntryID

      Using sqlReader As SQLiteDataReader = sqlCmd.ExecuteReader()

        ' Leaving here keeps m_Clients and m_RecStr from the previous call, but the False result
        ' stops the caller.
        If Not sqlReader.HasRows Then Exit Function

        m_RecStr = ":StartOfRecipients:" & vbNewLine
        m_Clients = New Collection

        While (sqlReader.Read())
          ' Rows with a blank address are left out of both m_Clients and m_RecStr.
          If Trim(sqlReader.Item(1).ToString()) = "" Then
          Else
            sRec = New CRecipient

            sRec.Name = sqlReader.Item(0).ToString()
            sRec.eMail = sqlReader.Item(1).ToString()
            ' A NULL date becomes 1 January 1990.
            sRec.LastUpdate = If(IsDBNull(sqlReader.Item(2)), DateSerial(1990, 1, 1), DateTime.Parse(sqlReader.Item(2).ToString()))
            sRec.LastReceived = If(IsDBNull(sqlReader.Item(3)), DateSerial(1990, 1, 1), DateTime.Parse(sqlReader.Item(3).ToString()))

            'Store the recipients in a string (in format useful for sending mail later)
            m_RecStr = m_RecStr & ":StartOfRec:" & sqlReader.Item(5).ToString() & sRec.eMail & ":MidOfRec:" & sRec.Name & ":EndOfRec:" & vbNewLine

            ' Column 5 "p", address "a@x" and name "Ann" add
            ' ":StartOfRec:pa@x:MidOfRec:Ann:EndOfRec:", with no separator between "p" and the
            ' address.
            m_Clients.Add(sRec)
          End If
        End While
      End Using

    End Using

    ' The closing marker is added even when every row was skipped; the zero count below then
    ' returns False.
    m_RecStr = m_RecStr & ":EndOfRecipients:" & vbNewLine

    If m_Clients.Count <= 0 Then Exit Function

    Return True
HandleErrors:
    FTErrorLogger.Log(Err, Err.Description, "Initialize_Update", " Line = " & Erl())
    Err.Raise(FTEnums.MyErrorCodes.LOGGED_ERROR, , "Error was logged already")
  End Function

End Class
