<Collection("App")>
Public Class ProbeTests
    Private ReadOnly F As AppFixture
    Public Sub New(f As AppFixture)
        Me.F = f
    End Sub
    <Fact>
    Public Sub Probe()
        Console.WriteLine("Started=" & F.Started & " Zip=" & (FTApplication.Zip IsNot Nothing) & " DB=" & (FTApplication.Database IsNot Nothing))
        Console.WriteLine("DBPath=" & FTApplication.Database.DatabasePath & " PersonalDir=" & FTApplication.PersonalDir)
        Dim inbox = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox)
        Try
            Console.WriteLine("Shareable inbox=" & FTHelper.FolderShareable(inbox.EntryID, inbox.StoreID))
        Catch ex As Exception
            Console.WriteLine("FolderShareable threw " & ex.ToString())
        End Try
        Try
            FTApplication.Database.AddMasterPassword("secret")
            Console.WriteLine("master=" & FTApplication.Database.GetMasterPassword())
        Catch ex As Exception
            Console.WriteLine("AddMasterPassword threw " & ex.GetType().Name & ": " & ex.Message)
        End Try
        Dim senders As New List(Of CRecipient) From {New CRecipient With {.eMail = "a@x"}, New CRecipient With {.eMail = "b@x"}}
        Dim cats As New List(Of FTCategory) From {New FTCategory With {.Category = "Red"}}
        FTApplication.Database.CreateFilter("job1", 1, True, #1/2/2020#, False, False, False, False, False, True, True, senders, True, True, cats, False)
        Dim c = FTApplication.Database.GetSenderFilter("job1")
        Console.WriteLine("senders=" & If(c Is Nothing, "Nothing", c.Count.ToString()))
        Dim s1 As New List(Of CRecipient) From {New CRecipient With {.eMail = "a@x"}}
        FTApplication.Database.CreateFilter("job2", 1, True, #1/2/2020#, False, False, False, False, False, True, True, s1, True, True, cats, False)
        c = FTApplication.Database.GetSenderFilter("job2")
        Console.WriteLine("senders2=" & If(c Is Nothing, "Nothing", c.Count.ToString()))
        Using cmd As New SQLiteCommand("SELECT JobID, Category FROM CategoryFilters", FTApplication.Database.Connection)
            Using r = cmd.ExecuteReader()
                While r.Read() : Console.WriteLine("cat " & r(0) & "=[" & r(1) & "]") : End While
            End Using
        End Using
        Console.WriteLine("reg=" & (Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\braveBex\ShareO") IsNot Nothing))
    End Sub
End Class
