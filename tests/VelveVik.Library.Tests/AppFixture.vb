''' <summary>
''' One started FTApplication (ShareO) for the whole run, as the program starts it: application
''' data, mail store and post office lie in a temporary folder. Registry keys that did not exist
''' before are removed again at the end.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "VelveVikLibraryTests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Started As Boolean
    Private ReadOnly App As FTApplication
    Private ReadOnly NewKeys As New List(Of String)

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        Environment.SetEnvironmentVariable("REDEMPTION_STORE", Path.Combine(Root, "store"))
        Environment.SetEnvironmentVariable("REDEMPTION_POSTOFFICE", Path.Combine(Root, "postoffice"))
        Environment.SetEnvironmentVariable("REDEMPTION_USER_ADDRESS", "tester@localhost")
        Environment.SetEnvironmentVariable("REDEMPTION_PROFILE", "Tests")
        For Each key In {"Software", "Software\braveBex", "Software\Microsoft", "Software\Microsoft\Office"}
            If Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key) Is Nothing Then NewKeys.Add(key)
        Next
        App = New FTApplication("ShareO")
        Started = App.Start()
    End Sub

    ''' <summary>A new folder under the Inbox; Type is a default-folder number (6 mail, 10 contacts...).</summary>
    Public Function NewFolder(Optional Type As Integer = Redemption.rdoDefaultFolders.olFolderInbox) As Redemption.RDOFolder
        Return FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Add("F" & Guid.NewGuid().ToString("N"), Type)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A receipt's tray display ends first, as the program's exit waits for its thread: the
        ' unload of the tests' domain would abort it and leave its icon shown, and the finalizer
        ' that hides it then waits for the tray for ever.
        SyncLock FTApplication.LockUpdateProcess
            App.Dispose()
        End SyncLock
        For Each key In NewKeys
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key, False)
        Next
        Directory.Delete(Root, True)
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
