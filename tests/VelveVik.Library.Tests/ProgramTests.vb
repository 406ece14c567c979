Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.Windows.Forms
Imports VelveVik.ServiceLibrary

''' <summary>
''' VelveVik.exe as a colleague runs it: its own HOME, mail address and service port, and the post
''' office it shares with the test's own started program.
''' </summary>
<Collection("App")>
Public Class ProgramTests
    Private ReadOnly Fixture As AppFixture

    Public Sub New(ByVal fixture As AppFixture)
        Me.Fixture = fixture
    End Sub

    ''' <summary>The colleague's Outlook as the program's callbacks reach it: it notes the folder it is asked to open.</summary>
    <CallbackBehavior(UseSynchronizationContext:=False, ConcurrencyMode:=ConcurrencyMode.Multiple)>
    Private Class OutlookCallbacks
        Implements IFTVelveVikServiceCallback
        Public OpenedFolderID As String
        Public Function PickFolderCallback() As FTVelveVikServiceData Implements IFTVelveVikServiceCallback.PickFolderCallback
            Return Nothing
        End Function
        Public Sub BringWindowToForegroundCallback(ByVal hWnd As IntPtr) Implements IFTVelveVikServiceCallback.BringWindowToForegroundCallback
        End Sub
        Public Sub SendMailByAccountCallback(ByVal ItemID As String, ByVal StoreID As String, ByVal AccountName As String) Implements IFTVelveVikServiceCallback.SendMailByAccountCallback
        End Sub
        Public Function GetCategoriesCallback(ByVal ItemType As String) As String Implements IFTVelveVikServiceCallback.GetCategoriesCallback
            Return ""
        End Function
        Public Sub OpenFolderInOutlookCallback(ByVal FolderID As String, ByVal StoreID As String) Implements IFTVelveVikServiceCallback.OpenFolderInOutlookCallback
            OpenedFolderID = FolderID
        End Sub
        Public Sub RefreshSensitiveFoldersListCallback(ByVal FoldersList As Dictionary(Of String, String)) Implements IFTVelveVikServiceCallback.RefreshSensitiveFoldersListCallback
        End Sub
    End Class

    Private Class Colleague
        Implements IDisposable
        Public Home As String
        Public Address As String
        Public Program As Process
        Public Service As IFTVelveVikService
        Public ReadOnly Outlook As New OutlookCallbacks

        Public Sub New(ByVal root As String, ByVal address As String)
            Home = Path.Combine(root, address)
            Me.Address = address
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "004_VelveVik", "src", "bin", "Debug", "VelveVik.exe") & """") With {.UseShellExecute = False}
            start.EnvironmentVariables("HOME") = Home
            start.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
            start.EnvironmentVariables.Remove("REDEMPTION_STORE")
            start.EnvironmentVariables.Remove("REDEMPTION_PROFILE")
            start.EnvironmentVariables("REDEMPTION_USER_ADDRESS") = address
            start.EnvironmentVariables("REDEMPTION_USER_NAME") = address.Split("@"c)(0)
            start.EnvironmentVariables("VELVEVIK_PORT") = port.ToString()
            Program = Process.Start(start)
            Dim factory As New DuplexChannelFactory(Of IFTVelveVikService)(New InstanceContext(Outlook), New NetTcpBinding(SecurityMode.None) With {.SendTimeout = TimeSpan.FromMinutes(3)}, "net.tcp://localhost:" & port & "/VelveVikService")
            Dim until As Date = Now.AddSeconds(60)
            Do
                Try
                    Service = Remote(Function(unused)
                                         Dim channel = factory.CreateChannel()
                                         channel.GetUpdateable("", "")
                                         Return channel
                                     End Function)
                    Exit Do
                Catch When Now < until AndAlso Not Program.HasExited
                    Threading.Thread.Sleep(500)
                End Try
            Loop
        End Sub

        ''' <summary>
        ''' Works with the colleague's service on a thread of its own: under Mono a channel can leave an
        ''' ambient transaction on its thread, in which a new database of the test's program would enlist.
        ''' </summary>
        Public Function Remote(Of T)(ByVal operation As Func(Of IFTVelveVikService, T)) As T
            Dim result As T
            Dim failure As Exception = Nothing
            Dim caller As New Threading.Thread(Sub()
                                                   Try
                                                       result = operation(Service)
                                                   Catch ex As Exception
                                                       failure = ex
                                                   End Try
                                               End Sub)
            caller.Start()
            caller.Join()
            If failure IsNot Nothing Then Throw failure
            Return result
        End Function

        Public Sub InOutlook(ByVal code As String)
            RunOutlook(Home, Address, code)
        End Sub

        ''' <summary>A value read from the colleague's database.</summary>
        Public Function Query(ByVal sql As String) As Object
            Using db As New SQLiteConnection("Data Source=" & Path.Combine(Home, ".config", "braveBex", "ShareO", Environment.UserName & "OutlookDB.db3") & ";Enlist=False")
                db.Open()
                Using command As New SQLiteCommand(sql, db)
                    Return command.ExecuteScalar()
                End Using
            End Using
        End Function

        Public Function Count(ByVal sql As String) As Long
            Return CLng(Query(sql))
        End Function

        ''' <summary>The items of the colleague's store with this subject, read from its files.</summary>
        Public Function ItemsWithSubject(ByVal subject As String) As List(Of String)
            Return Directory.GetFiles(Path.Combine(Home, ".redemption"), "*.xml", SearchOption.AllDirectories).Where(Function(f) File.ReadAllText(f).Contains(">" & subject & "<")).ToList()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Remote(Function(service)
                       CType(service, ICommunicationObject).Abort()
                       Return 0
                   End Function)
            If Not Program.HasExited Then Program.Kill()
        End Sub
    End Class

    <Fact>
    Public Sub ProgramStartsWithItsDatabaseAndShareLiteAndAnswersTheAddIn()
        ' The program opens its service only once its start, the ShareLite logon last, has succeeded.
        Using b As New Colleague(Fixture.Root, "starter@localhost")
            Dim personal As String = Path.Combine(b.Home, ".config", "braveBex", "ShareO")
            Assert.True(File.Exists(Path.Combine(personal, Environment.UserName & "OutlookDB.db3")))
            Assert.Equal(FTVelveVikServiceData.ActivationState.Trial, b.Remote(Function(service) service.GetProductActivation()).ProductActivation)
        End Using
    End Sub
    ''' <summary>Runs the message loop of this thread until the condition holds.</summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            Assert.True(Now < until, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Works the colleague's window with the mouse and keys, as a person would.</summary>
    Private Shared Function Xdotool(ByVal arguments As String) As String
        Dim output As String = X11Tool("xdotool " & arguments)
        Threading.Thread.Sleep(500)
        Return output
    End Function

    Private Shared Function X11Tool(ByVal command As String) As String
        Using tool As Process = Process.Start(New ProcessStartInfo("timeout", "60 " & command) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = tool.StandardOutput.ReadToEnd().Trim()
            tool.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>
    ''' Runs C# lines against the mail store as a user's Outlook does, in a process of its own; the
    ''' session is "outlook". Its logon also lists the user in the post office.
    ''' </summary>
    Private Shared Sub RunOutlook(ByVal home As String, ByVal address As String, ByVal code As String)
        Dim start As New ProcessStartInfo("csharp", "-r:" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Redemption.dll") & " -e ""var outlook = new Redemption.RDOSession(); outlook.Logon(); " & code.Replace("""", "\""") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables.Remove("REDEMPTION_STORE")
        start.EnvironmentVariables.Remove("REDEMPTION_PROFILE")
        start.EnvironmentVariables("REDEMPTION_USER_ADDRESS") = address
        start.EnvironmentVariables("REDEMPTION_USER_NAME") = address.Split("@"c)(0)
        Using outlook As Process = Process.Start(start)
            outlook.WaitForExit()
            Assert.Equal(0, outlook.ExitCode)
        End Using
    End Sub

    Private Shared Function Descendants(ByVal control As Control) As IEnumerable(Of Control)
        Return control.Controls.Cast(Of Control)().SelectMany(Function(child) {child}.Concat(Descendants(child)))
    End Function

    ''' <summary>Answers Yes to the message box that asks, once it shows.</summary>
    Private Shared Sub AnswerYes()
        WhenShown(Function(form) Descendants(form).OfType(Of Button)().Any(Function(button) button.Text.Replace("&", "") = "Yes"),
                  Sub(box) Descendants(box).OfType(Of Button)().First(Function(button) button.Text.Replace("&", "") = "Yes").PerformClick())
    End Sub

    ''' <summary>Acts on the first open form that matches, once it shows; a modal one holds up the caller till then.</summary>
    Private Shared Sub WhenShown(ByVal matches As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim poll As New Timer With {.Interval = 200}
        AddHandler poll.Tick, Sub()
                                  Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(matches)
                                  If shown Is Nothing Then Return
                                  poll.Stop()
                                  act(shown)
                              End Sub
        poll.Start()
    End Sub

    ''' <summary>
    ''' A, this test's own program, shares the folder with the colleague through the wizard: the address
    ''' book lists the colleagues of the post office, and the test picks each one whose name starts with
    ''' one of the space-separated names given.
    ''' Settings can be made on the wizard's second page before it saves them.
    ''' </summary>
    Private Shared Sub ShareThroughWizard(ByVal folder As Redemption.RDOFolder, ByVal colleagueName As String, Optional ByVal settings As Action(Of frmWizard) = Nothing)
        Dim wizard As New frmWizard
        wizard.Init(folder.EntryID, folder.StoreID)
        WhenShown(Function(form) form.Controls.OfType(Of ListBox).Any(),
                  Sub(book)
                      Dim list = book.Controls.OfType(Of ListBox).First()
                      For Each name In colleagueName.Split(" "c)
                          list.SetSelected(list.FindString(name & " <"), True)
                      Next
                      book.AcceptButton.PerformClick()
                  End Sub)
        wizard.cmdAdd.PerformClick()
        wizard.cmdNext.PerformClick()
        If settings IsNot Nothing Then settings(wizard)
        wizard.cmdNext.PerformClick()
        WaitFor(Function() wizard.cmdFinish.Enabled)
        wizard.cmdFinish.PerformClick()
    End Sub

    ''' <summary>
    ''' The colleague's send/receive, which must return; each invitation it shows meanwhile is accepted
    ''' "As a sub-folder", the first place in the list, or in the place given (2, his default folder).
    ''' </summary>
    Private Shared Sub SendReceive(ByVal b As Colleague, Optional ByVal place As Integer = 1)
        Dim receiving = Threading.Tasks.Task.Run(Sub() b.Remote(Function(service)
                                                                     service.SendReceiveStart()
                                                                     service.SendReceiveEnd()
                                                                     Return 0
                                                                 End Function))
        Dim until As Date = Now.AddSeconds(60)
        Do Until receiving.Wait(500)
            Assert.True(Now < until, "send/receive did not return")
            Dim invitation As String = Xdotool("search --onlyvisible --name ""Shared Folder Invitation""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).LastOrDefault()
            If invitation Is Nothing Then Continue Do
            Xdotool("windowraise " & invitation)
            Xdotool("mousemove --window " & invitation & " 150 118 click 1")
            Xdotool("key " & String.Join(" ", Enumerable.Repeat("Down", place)) & " Return")
            Xdotool("mousemove --window " & invitation & " 404 361 click 1")
        Loop
    End Sub

    ''' <summary>Saves a new appointment in the folder, as the user makes one in Outlook.</summary>
    Private Shared Sub AddAppointment(ByVal folder As Redemption.RDOFolder, ByVal subject As String, ByVal start As Date)
        Dim appointment As Object = folder.Items.Add()
        appointment.Subject = subject
        appointment.Start = start
        appointment.Save()
    End Sub

    ''' <summary>A sends its updates, and B's send/receives bring an item of each of these subjects.</summary>
    Private Shared Sub UpdateReaches(ByVal b As Colleague, ByVal ParamArray subjects() As String)
        FTApplication.CurrentApplication.UpdateAll()
        WaitFor(Function()
                    Threading.Thread.Sleep(1000)
                    SendReceive(b)
                    Return subjects.All(Function(subject) b.ItemsWithSubject(subject).Count > 0)
                End Function)
    End Sub

    ''' <summary>B sends his updates, and A's send/receives bring the item of this subject into the folder.</summary>
    Private Shared Function UpdateComesBack(ByVal b As Colleague, ByVal folder As Redemption.RDOFolder, ByVal subject As String) As Object
        b.Remote(Function(service)
                     service.UpdateAll()
                     Return 0
                 End Function)
        Dim received As Object = Nothing
        WaitFor(Function()
                    Threading.Thread.Sleep(1000)
                    FTApplication.CurrentApplication.SendAndReceiveEnded()
                    received = folder.Items.Cast(Of Object)().FirstOrDefault(Function(i) i.Subject = subject)
                    Return received IsNot Nothing
                End Function)
        Return received
    End Function

    <Fact>
    Public Sub FolderSharedByAReachesBAndAnItemAddedLaterFollows()
        Using b As New Colleague(Fixture.Root, "colleague@localhost")
            ' A shares a calendar with one appointment, and B's send/receive brings it.
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Team", Redemption.rdoDefaultFolders.olFolderCalendar)
            AddAppointment(folder, "Kick-off", Today.AddDays(1).AddHours(9))
            ShareThroughWizard(folder, "colleague")
            SendReceive(b)
            Assert.NotEmpty(b.ItemsWithSubject("Kick-off"))

            ' Later A adds two appointments, and B's next send/receive brings the second. B's send/receive after
            ' that, while B still shows that receipt, returns and brings A's next change.
            For Each subject In {"Review", "Retro", "Wrap-up"}
                AddAppointment(folder, subject, Today.AddDays(2).AddHours(9))
                If subject = "Review" Then Continue For
                UpdateReaches(b, subject)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub InvitationOfADefaultFolderIsTakenAsASubfolderOfTheOwnAfterBrowsingToo()
        ' The colleague's Notes, his default folder under his root, come as a sub-folder of one's own Notes.
        Dim notes As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderNotes)
        Dim form As New frmSelectFolder With {.gsEMail = "xena@localhost", .gsFullName = "Xena", .gsPath = FTConverter.FolderPathEncode(notes, "")}
        Dim other As Redemption.RDOFolder = notes.Folders.Add("Picked", Redemption.rdoDefaultFolders.olFolderNotes)
        Dim picker As FTApplication.OnGetPickedFolderDelegate = Sub(ByRef picked As Object) picked = other
        Dim shown As String = ""
        AddHandler FTApplication.CurrentApplication.OnGetPickedFolder, picker
        ' The user browses on "Select another folder...", then takes "Create a new sub-folder" after all.
        WhenShown(Function(f) f Is form, Sub(f)
                                             form.lstShare.SelectedIndex = 4
                                             form.cmdChange.PerformClick()
                                             form.lstShare.SelectedIndex = 1
                                             shown = form.Text1.Text
                                             form.cmdOK.PerformClick()
                                             If Not form.bFormClosed Then form.cmdCancel.PerformClick()
                                         End Sub)
        form.Init()
        RemoveHandler FTApplication.CurrentApplication.OnGetPickedFolder, picker
        Assert.Equal("\Notes\Xena Notes", shown)
        Assert.Equal(notes.EntryID, form.ouMapiFolder.Parent.EntryID)
        Assert.Equal("Xena Notes", form.ouMapiFolder.Name)
    End Sub

    <Fact>
    Public Sub InvitationIsNotTakenIntoASubFolderOfAnotherTypeAndClosingTheFormEndsIt()
        ' The colleague's Notes would come as "Notes\Yann Notes", which one already has as a calendar.
        Dim notes As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderNotes)
        notes.Folders.Add("Yann Notes", Redemption.rdoDefaultFolders.olFolderCalendar)
        Dim form As New frmSelectFolder With {.gsEMail = "yann@localhost", .gsFullName = "Yann", .gsPath = FTConverter.FolderPathEncode(notes, "")}
        Dim okEnabled As Boolean = True, closed As Boolean
        ' The user takes "Create a new sub-folder", then closes the form otherwise than by its buttons.
        WhenShown(Function(f) f Is form, Sub(f)
                                             form.lstShare.SelectedIndex = 1
                                             okEnabled = form.cmdOK.Enabled
                                             form.Close()
                                             closed = form.bFormClosed
                                             form.bFormClosed = True
                                         End Sub)
        form.Init()
        Assert.False(okEnabled)
        Assert.True(closed)
        Assert.False(form.gbOK)
    End Sub

    ''' <summary>
    ''' The colleague's visible windows: those of the X client that made the main window of his program,
    ''' the only one running (an X client's windows share the bits of the ID above the lowest 21).
    ''' </summary>
    Private Shared Function ColleaguesWindows() As List(Of String)
        Dim client As Long = CLng(Xdotool("search --onlyvisible --name ""^ShareO$""").Split(CChar(vbLf))(0)) >> 21
        Return Xdotool("search --onlyvisible --name """"").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(id) CLng(id) >> 21 = client).ToList()
    End Function

    ''' <summary>The colleague's icons in the system tray: his windows that the tray embeds.</summary>
    Private Shared Function ColleaguesTrayIcons() As List(Of String)
        Return ColleaguesWindows().Where(Function(id) X11Tool("xprop -id " & id & " _XEMBED_INFO").Contains("=")).ToList()
    End Function

    <Fact>
    Public Sub ReceiptWithATrayEndsAndTheListIconOpensTheFolderInOutlook()
        Using b As New Colleague(Fixture.Root, "tray@localhost")
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Crew", Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(folder, "tray")
            SendReceive(b)
            ' Each receipt shows B's progress icon till five seconds pass without an update; then it
            ' ends, and his next send/receive brings A's next change.
            For Each subject In {"Standup", "Planning"}
                AddAppointment(folder, subject, Today.AddDays(8).AddHours(9))
                UpdateReaches(b, subject)
                WaitFor(Function() ColleaguesTrayIcons().Count = 1)
            Next
            Dim crewID As String = CStr(b.Query("SELECT folderID FROM GeneralINFO"))
            Assert.Equal(1L, b.Count("SELECT COUNT(*) FROM NewUpdates WHERE FolderID = '" & crewID & "'"))
            ' The list icon's menu lists the folder; choosing it opens the folder in his Outlook, at
            ' the add-in's next call.
            Dim before As List(Of String) = ColleaguesWindows()
            Xdotool("mousemove --window " & ColleaguesTrayIcons().Single() & " 12 12 click 3")
            Xdotool("mousemove --window " & ColleaguesWindows().Except(before).First() & " 30 10 click 1")
            b.Remote(Function(service) service.GetUpdateable("", ""))
            Assert.Equal(crewID, b.Outlook.OpenedFolderID)
        End Using
    End Sub

    ''' <summary>Outlook's own session, in a domain of its own as in a process of its own.</summary>
    Private Shared Sub MakeSubfolderInOutlook()
        Dim outlook As New Redemption.RDOSession
        outlook.Logon()
        outlook.GetFolderFromID(CStr(AppDomain.CurrentDomain.GetData("parent"))).Folders.Add("Milestones")
    End Sub

    <Fact>
    Public Sub SubfolderMadeInOutlookUnderAnAutoSharedFolderReachesTheColleague()
        Using b As New Colleague(Fixture.Root, "auto@localhost")
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Projects", Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(folder, "auto", Sub(wizard) wizard.chkSubFolders.Checked = True)
            Dim outlook = AppDomain.CreateDomain("Outlook", Nothing, AppDomain.CurrentDomain.SetupInformation)
            outlook.SetData("parent", folder.EntryID)
            outlook.DoCallBack(AddressOf MakeSubfolderInOutlook)
            AppDomain.Unload(outlook)
            ' A asks whether to share the new subfolder too: yes.
            Dim question As String = Xdotool("search --sync --onlyvisible --name ""share sub-folder""")
            Xdotool("windowraise " & question)
            Xdotool("key --window " & question & " Return")
            Dim subfolder As Redemption.RDOFolder = folder.Folders.Item("Milestones")
            WaitFor(Function() FTApplication.Database.GetUpdateable(subfolder.EntryID))
            AddAppointment(subfolder, "Go-live", Today.AddDays(3).AddHours(9))
            UpdateReaches(b, "Go-live")
        End Using
    End Sub

    ''' <summary>Opens the panel's "Advanced Actions" menu and clicks one of its items.</summary>
    Private Shared Sub ChooseAdvancedAction(ByVal panel As frmManagement, ByVal item As String)
        panel.cmdMove.PerformClick()
        panel.MPContextMenuStrip.Close()
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel.MPContextMenuStrip, {New ToolStripItemClickedEventArgs(panel.MPContextMenuStrip.Items(item))})
    End Sub

    <Fact>
    Public Sub ShareMovedToAnotherFolderKeepsReachingTheColleague()
        Using b As New Colleague(Fixture.Root, "mover@localhost")
            Dim calendar As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
            Dim folder As Redemption.RDOFolder = calendar.Folders.Add("Old plans", Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(folder, "mover")
            SendReceive(b)
            ' "Advanced Actions", "Re-configure to Other Folder" in the management panel asks the add-in for the new folder
            ' and moves the share there with its items.
            Dim target As Redemption.RDOFolder = calendar.Folders.Add("New plans", Redemption.rdoDefaultFolders.olFolderCalendar)
            Dim picker As FTApplication.OnGetPickedFolderDelegate = Sub(ByRef picked As Object) picked = target
            AddHandler FTApplication.CurrentApplication.OnGetPickedFolder, picker
            Dim panel As New frmManagement
            panel.Init(folder.EntryID, folder.StoreID)
            ChooseAdvancedAction(panel, "ReconfigurateToOtherFolderToolStripMenuItem")
            Dim move As frmMoveFolder = Application.OpenForms.OfType(Of frmMoveFolder)().Single()
            move.cmdBrowse.PerformClick()
            RemoveHandler FTApplication.CurrentApplication.OnGetPickedFolder, picker
            move.optMove.Checked = True
            WhenShown(Function(form) form.Text.EndsWith("Move Complete"), Sub(done) done.Close())
            move.cmdMove.PerformClick()
            ' The move window closes, so the add-in's call for the panel can end with the panel.
            Assert.True(move.IsDisposed)
            panel.cmdSave.PerformClick()

            AddAppointment(target, "Moved on", Today.AddDays(4).AddHours(9))
            UpdateReaches(b, "Moved on")
        End Using
    End Sub

    <Fact>
    Public Sub PanelShowsEachSubscribedFolderWithItsOwnSender()
        Dim calendar As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
        Dim folders = {"Sam's plans", "Unknown plans"}.Select(Function(name) calendar.Folders.Add(name, Redemption.rdoDefaultFolders.olFolderCalendar)).ToList()
        For Each folder In folders
            FTApplication.Database.SetUpdateable(folder.EntryID, folder.StoreID, True)
            FTApplication.Database.SetFolderRights(folder.EntryID, folder.StoreID, CRecipient.eRights.OnlyView)
        Next
        Using command As New SQLiteCommand("INSERT INTO Recipients (fullname, email, bool, folderID, FirstShared) VALUES ('Sam', 'sam@localhost', 1, @folderID, 1)", FTApplication.Database.Connection)
            command.Parameters.AddWithValue("@folderID", folders(0).EntryID)
            command.ExecuteNonQuery()
        End Using
        Dim panel As New frmManagement
        panel.Init(folders(0).EntryID, folders(0).StoreID)
        Try
            Assert.Equal("Sam (sam@localhost)", panel.lblSender2.Text)
            ' The second folder has no sender row.
            panel.FolderTree.SelectedNode = panel.FolderTree.Nodes.Find(folders(1).EntryID, True).Single()
            Assert.Equal(" (unknown)", panel.lblSender2.Text)
        Finally
            panel.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PanelOffersResendOnlyForASelectedRecipientAndSavesARemovalAfterACancelledAdd()
        Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Rita's share", Redemption.rdoDefaultFolders.olFolderCalendar)
        FTApplication.Database.SetUpdateable(folder.EntryID, folder.StoreID, True)
        ' A second insert makes her present.
        For i = 1 To 2
            FTApplication.Database.InsertRecipient(folder.EntryID, folder.StoreID, New CRecipient With {.Name = "Rita", .eMail = "rita@localhost", .isPresent = True})
        Next
        Dim panel As New frmManagement
        panel.Init(folder.EntryID, folder.StoreID)
        Try
            Dim rita As ListViewItem = panel.lvRecipients.Items(0)
            rita.Selected = False
            Assert.False(panel.cmdResend.Enabled)
            rita.Selected = True
            Assert.True(panel.cmdResend.Enabled)
            ' Rita is removed; then Add... opens the address book, which is cancelled, and the panel is saved.
            WhenShown(Function(form) form IsNot panel AndAlso Descendants(form).OfType(Of Button)().Any(Function(button) button.Text = "OK"),
                      Sub(box) Descendants(box).OfType(Of Button)().First(Function(button) button.Text = "OK").PerformClick())
            panel.cmdRemove.PerformClick()
            WhenShown(Function(form) form.Controls.OfType(Of ListBox).Any(), Sub(book) book.CancelButton.PerformClick())
            panel.cmdAdd.PerformClick()
            panel.cmdSave.PerformClick()
            Assert.Equal("", FTApplication.Database.GetRecipientString(folder.EntryID, False))
        Finally
            panel.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RemoveAllEndsTheShareOnBothSides()
        Using b As New Colleague(Fixture.Root, "leaver@localhost")
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Retired", Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(folder, "leaver")
            SendReceive(b)
            Assert.Equal(1L, b.Count("SELECT COUNT(*) FROM GeneralINFO"))
            ' "Advanced Actions", "Disable Folder Sharing" in the management panel: "Cancel this folder
            ' sharing process".
            Dim panel As New frmManagement
            panel.Init(folder.EntryID, folder.StoreID)
            WhenShown(Function(form) TypeOf form Is frmDisableFolderSharing,
                      Sub(dialog)
                          CType(dialog, frmDisableFolderSharing).optUnshare.Checked = True
                          CType(dialog, frmDisableFolderSharing).cmdOK.PerformClick()
                      End Sub)
            ChooseAdvancedAction(panel, "DisableFolderSharingToolStripMenuItem")
            panel.cmdSave.PerformClick()
            Assert.False(FTApplication.Database.IsSharedFolder(folder.EntryID))
            WaitFor(Function()
                        SendReceive(b)
                        Return b.Count("SELECT COUNT(*) FROM GeneralINFO") + b.Count("SELECT COUNT(*) FROM Recipients") = 0
                    End Function)
        End Using
    End Sub

    <Fact>
    Public Sub CategoryFilterSharesOnlyTheContactsInThoseCategories()
        Using b As New Colleague(Fixture.Root, "filter@localhost")
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderContacts).Folders.Add("Clients", Redemption.rdoDefaultFolders.olFolderContacts)
            For Each category In {"Blue", "Red", "Green"}
                Dim contact As Object = folder.Items.Add()
                contact.Subject = category & " client"
                contact.Categories = category
                contact.Save()
            Next
            ' The wizard's Filters... opens the contacts filter; its Add... lists Outlook's categories
            ' through the add-in, which picks Blue and Green.
            Dim categories As FTApplication.OnGetCategoriesDelegate = Sub(itemType As String, ByRef picked As String) picked = "Blue;Green"
            AddHandler FTApplication.CurrentApplication.OnGetCategories, categories
            ShareThroughWizard(folder, "filter", Sub(wizard)
                                                     WhenShown(Function(form) TypeOf form Is frmContactsFilter,
                                                               Sub(form)
                                                                   Dim filter = CType(form, frmContactsFilter)
                                                                   filter.chkFilter.CheckState = CheckState.Checked
                                                                   filter.cmdAdd.PerformClick()
                                                                   filter.IncludeRadioButton.Checked = True
                                                                   filter.cmdResend.PerformClick()
                                                               End Sub)
                                                     wizard.cmdFilters.PerformClick()
                                                 End Sub)
            RemoveHandler FTApplication.CurrentApplication.OnGetCategories, categories
            SendReceive(b)
            Assert.NotEmpty(b.ItemsWithSubject("Blue client"))
            Assert.NotEmpty(b.ItemsWithSubject("Green client"))
            Assert.Empty(b.ItemsWithSubject("Red client"))
        End Using
    End Sub

    <Fact>
    Public Sub OwnFreeBusyIsMailedToTheColleaguesInTheListWhenItChangedAndStoredThere()
        Using b As New Colleague(Fixture.Root, "fb@localhost")
            Dim sent = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail)
            Dim toColleague = Function() sent.Items.Cast(Of Object)().Where(Function(m) m.BCC = "fb@localhost").ToList()
            FTApplication.Registry.SetValue(FTApplication.RegistryPath, "ShareFreeBusy", "1")
            Dim fb As New FTFreeBusy
            Assert.True(fb.AddNewUser("Colleague", "fb@localhost", Today, 0))
            ' Outlook publishes the user's own free/busy file where the program pointed it.
            File.WriteAllText(fb.GetReadDir() & "tester.vfb", "BEGIN:VCALENDAR" & vbCrLf & "END:VCALENDAR")
            Try
                Dim update As New FTSendReceiveFB
                update.Send(False)
                Assert.Equal(1, toColleague().Count)
                ' Unchanged since, it is sent again only when asked to.
                update.Send(False)
                Assert.Equal(1, toColleague().Count)
                update.Send(True)
                Assert.Equal(2, toColleague().Count)
            Finally
                FTApplication.Registry.SetValue(FTApplication.RegistryPath, "ShareFreeBusy", "0")
                fb.RemoveUser("fb@localhost")
            End Try
            ' The colleague's send/receive takes both in: asked whether to add the sender to his
            ' free/busy list, he says yes, and the file and the row are stored.
            Dim answer = Threading.Tasks.Task.Run(Sub() Xdotool("mousemove --window " & Xdotool("search --sync --onlyvisible --name ""^Yes$""").Split({vbLf}, StringSplitOptions.None)(0) & " 5 5 click 1"))
            SendReceive(b)
            Assert.True(answer.Wait(0))
            Assert.True(File.Exists(Path.Combine(b.Home, ".config", "braveBex", "ShareO", "FreeBusy", "tester.vfb")))
            Assert.Equal(1L, b.Count("SELECT COUNT(*) FROM FreeBusyTime WHERE email = 'tester@localhost'"))
        End Using
    End Sub

    <Fact>
    Public Sub FolderLinkedToTheColleaguesSharedCalendarKeepsHisIDAndUpdatesFlowBothWays()
        Using b As New Colleague(Fixture.Root, "linker@localhost")
            RunOutlook(Path.Combine(Fixture.Root, "third@localhost"), "third@localhost", "")
            ' B takes A's first calendar, shared with him and a third, into his default Calendar.
            Dim calendar As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(calendar.Folders.Add("Board", Redemption.rdoDefaultFolders.olFolderCalendar), "linker third")
            SendReceive(b, 2)
            ' A's second calendar he links to it, "Use my default folder of this type (already shared)";
            ' his connection mail lists him, A and the third.
            Dim folder As Redemption.RDOFolder = calendar.Folders.Add("Linked", Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(folder, "linker")
            SendReceive(b, 2)
            WaitFor(Function()
                        FTApplication.CurrentApplication.SendAndReceiveEnded()
                        Return FTApplication.Database.GetRecipientString(folder.EntryID, False).Contains("third@localhost")
                    End Function)
            ' The connection mail's folder ID, that of the counterpart of B's calendar, is stored whole.
            Assert.Equal(1L, b.Count("SELECT COUNT(*) FROM GeneralINFO WHERE corfoldID = '" & FTApplication.Database.GetCorID(folder.EntryID) & "'"))

            AddAppointment(folder, "Agenda", Today.AddDays(5).AddHours(9))
            UpdateReaches(b, "Agenda")
            ' B's own change comes after his display of that receipt ends (five seconds without one),
            ' which sets the update point of what he received.
            Threading.Thread.Sleep(6000)
            b.InOutlook("dynamic minutes = outlook.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Add(); minutes.Subject = ""Minutes""; minutes.Start = System.DateTime.Today.AddDays(6); minutes.Save();")
            ' A has turned the check of the attachments' names off, and takes the update all the same.
            FTApplication.Registry.SetValue(FTApplication.RegistryPathDefault, "CheckAttachments", "0")
            Try
                UpdateComesBack(b, folder, "Minutes")
            Finally
                FTApplication.Registry.SetValue(FTApplication.RegistryPathDefault, "CheckAttachments", "1")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub YesToAllForTheUpdatesOfOneFolderLeavesThoseOfAnotherToBeAsked()
        Using b As New Colleague(Fixture.Root, "asker@localhost")
            Dim calendar As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
            Dim folders = {"Early shifts", "Late shifts"}.Select(Function(name) calendar.Folders.Add(name, Redemption.rdoDefaultFolders.olFolderCalendar)).ToList()
            For Each folder In folders
                ShareThroughWizard(folder, "asker")
                ' A is asked before an update of the folder is applied.
                FTApplication.Database.SetFlag(folder.EntryID, folder.StoreID, 5, False)
            Next
            SendReceive(b)
            Threading.Thread.Sleep(6000)
            For Each id In CStr(b.Query("SELECT group_concat(folderID) FROM GeneralINFO")).Split(","c)
                b.InOutlook("dynamic shift = outlook.GetFolderFromID(""" & id & """).Items.Add(); shift.Subject = ""Shift""; shift.Start = System.DateTime.Today.AddDays(8); shift.Save();")
            Next
            ' A answers "Yes to All" for the first folder that asks, and "Yes" when the other asks.
            Dim asked As New List(Of String)
            Dim answer As Action(Of Form) = Nothing
            answer = Sub(form)
                         Dim question = CType(form, frmReceivedAction)
                         asked.Add(question.txtFolderPath.Text)
                         If asked.Count = 1 Then
                             WhenShown(Function(other) TypeOf other Is frmReceivedAction AndAlso other IsNot form, answer)
                             question.cmdYesToAll.PerformClick()
                         Else
                             question.cmdYes.PerformClick()
                         End If
                     End Sub
            WhenShown(Function(form) TypeOf form Is frmReceivedAction, answer)
            b.Remote(Function(service)
                         service.UpdateAll()
                         Return 0
                     End Function)
            WaitFor(Function()
                        Threading.Thread.Sleep(1000)
                        FTApplication.CurrentApplication.SendAndReceiveEnded()
                        Return folders.All(Function(folder) folder.Items.Count > 0)
                    End Function)
            Assert.Equal(2, asked.Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub UpdatesOptionsLeaveAReceivedItemReadAndWithoutItsReminder()
        Using b As New Colleague(Fixture.Root, "options@localhost")
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Rota", Redemption.rdoDefaultFolders.olFolderCalendar)
            ShareThroughWizard(folder, "options")
            SendReceive(b)
            ' The management panel's Updates Options...: do not mark unread, ignore reminders.
            Dim panel As New frmManagement
            panel.Init(folder.EntryID, folder.StoreID)
            WhenShown(Function(form) TypeOf form Is frmUpdatesOptions,
                      Sub(form)
                          Dim options = CType(form, frmUpdatesOptions)
                          options.chkDoNotMarkUnread.CheckState = CheckState.Checked
                          options.chkIgnoreReminders.CheckState = CheckState.Checked
                          options.cmdOK.PerformClick()
                      End Sub)
            panel.cmdUpdatesOptions.PerformClick()
            panel.cmdSave.PerformClick()
            ' B adds an appointment with a reminder after his receipt's update point, and sends it.
            Threading.Thread.Sleep(6000)
            b.InOutlook("dynamic shift = outlook.GetFolderFromID(""" & CStr(b.Query("SELECT folderID FROM GeneralINFO")) & """).Items.Add(); shift.Subject = ""Night shift""; shift.Start = System.DateTime.Today.AddDays(7); shift.ReminderSet = true; shift.Save();")
            Dim received As Object = UpdateComesBack(b, folder, "Night shift")
            Assert.False(received.UnRead)
            Assert.False(received.ReminderSet)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentsAddedToASharedFolderReachTheColleague()
        Using b As New Colleague(Fixture.Root, "docs@localhost")
            Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Add("Papers", Redemption.rdoDefaultFolders.olFolderInbox)
            ShareThroughWizard(folder, "docs")
            SendReceive(b)
            ' Add Documents, Add... twice, each file picked in the file dialog, then OK.
            FTApplication.CurrentApplication.ShowAddDocs(folder.EntryID, folder.StoreID)
            Dim addDocs As frmAddDocs = Application.OpenForms.OfType(Of frmAddDocs)().Single()
            For Each name In {"minutes.txt", "budget.txt"}
                Dim file As String = Path.Combine(Fixture.Root, name)
                System.IO.File.WriteAllText(file, name)
                WhenShown(Function(form) form.Text = "Open",
                          Sub(dialog)
                              Descendants(dialog).OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                              Descendants(dialog).OfType(Of Button)().First(Function(button) button.Text = "Open").PerformClick()
                          End Sub)
                addDocs.cmdAdd.PerformClick()
            Next
            addDocs.cmdOK.PerformClick()
            Dim documents = folder.Items.Cast(Of Object)().Where(Function(i) CStr(i.MessageClass).StartsWith("IPM.Document")).ToList()
            Assert.Equal({"budget.txt", "minutes.txt"}, documents.Select(Function(d) CStr(d.Subject)).OrderBy(Function(subject) subject))
            Assert.All(documents, Sub(d) Assert.Equal(1, CInt(d.Attachments.Count)))
            UpdateReaches(b, "minutes.txt", "budget.txt")
        End Using
    End Sub

    <Fact>
    Public Sub RemoveRemindersTurnsOffTheRemindersOfTheFoldersItems()
        Dim folder As Redemption.RDOFolder = Fixture.NewFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
        For Each subject In {"Standup", "Lunch"}
            Dim appointment As Object = folder.Items.Add()
            appointment.Subject = subject
            appointment.Start = Today.AddDays(1).AddHours(12)
            appointment.ReminderSet = (subject = "Standup")
            appointment.Save()
        Next
        Dim item = Function(subject As String) folder.Items.Cast(Of Object)().Single(Function(i) i.Subject = subject)
        Dim lunchChanged As Date = item("Lunch").LastModificationTime
        AnswerYes()
        FTApplication.CurrentApplication.RemoveReminders(folder.EntryID, folder.StoreID)
        Assert.False(item("Standup").ReminderSet)
        Assert.Equal(lunchChanged, item("Lunch").LastModificationTime)
    End Sub

    ''' <summary>The program's next start, in a domain of its own; it reports what it read.</summary>
    Private Shared Sub StartAgain()
        Dim program As New FTApplication("ShareO")
        program.Start()
        AppDomain.CurrentDomain.SetData("LogUpdates", FTApplication.LogUpdates)
        program.Dispose()
    End Sub

    <Fact>
    Public Sub OptionsSavedAreReadBackByTheNextStart()
        FTApplication.Registry.SetValue(FTApplication.RegistryPathDefault, "LogUpdates", "0")
        Try
            FTApplication.CurrentApplication.ShowMP("", "", 3)
            Dim options As frmOptions = Application.OpenForms.OfType(Of frmOptions)().Single()
            options.chkUpdateReports.CheckState = CheckState.Checked
            options.cmdOK.PerformClick()
            ' As when the program ends: Mono's registry writes its files when a key is closed.
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FTApplication.RegistryPathDefault).Close()
            Dim nextStart = AppDomain.CreateDomain("Next start", Nothing, AppDomain.CurrentDomain.SetupInformation)
            nextStart.DoCallBack(AddressOf StartAgain)
            Assert.True(CBool(nextStart.GetData("LogUpdates")))
            AppDomain.Unload(nextStart)
        Finally
            FTApplication.Registry.SetValue(FTApplication.RegistryPathDefault, "LogUpdates", "0")
            FTApplication.LogUpdates = False
        End Try
    End Sub

    <Fact>
    Public Sub AccountChosenInTheOptionsIsStoredAsTheUsersAddress()
        Using command As New SQLiteCommand("DELETE FROM UserInfo", FTApplication.Database.Connection)
            command.ExecuteNonQuery()
        End Using
        ' Options, Select Account...: the profile's account.
        FTApplication.CurrentApplication.ShowMP("", "", 3)
        Dim options As frmOptions = Application.OpenForms.OfType(Of frmOptions)().Single()
        WhenShown(Function(form) TypeOf form Is frmMyMails,
                  Sub(form)
                      CType(form, frmMyMails).lvAccounts.Items(0).Selected = True
                      CType(form, frmMyMails).Accept.PerformClick()
                  End Sub)
        options.cmdBrowseAccount.PerformClick()
        options.cmdCancel.PerformClick()
        Dim mail As String = "", name As String = "", account As String = ""
        FTApplication.Database.GetMyMailMyName(mail, name, account)
        Assert.Equal({"tester@localhost", "tester@localhost"}, {mail, account})
        Assert.Equal(mail, FTApplication.UserInfo.Email)
    End Sub

    <Fact>
    Public Sub UpdateReportKeepsTheChosenFolderWhenAnItemTypeItHoldsIsChosen()
        Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Reported", Redemption.rdoDefaultFolders.olFolderCalendar)
        FTApplication.Database.SetUpdateable(folder.EntryID, folder.StoreID, True)
        FTApplication.LogUpdates = True
        FTApplication.CurrentApplication.UpdateReport(folder.EntryID, folder.StoreID)
        Dim report As frmUpdatesLog = Application.OpenForms.OfType(Of frmUpdatesLog)().Single()
        Try
            report.cmbFolder.SelectedItem = folder.Name
            report.cmbItemType.SelectedIndex = 1
            Assert.Equal(folder.Name, report.cmbFolder.Text)
        Finally
            report.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FolderSharedWithNewItemsPrivateIsInTheSensitiveFoldersListOfTheAddin()
        RunOutlook(Path.Combine(Fixture.Root, "sensitive@localhost"), "sensitive@localhost", "")
        Dim folder As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).Folders.Add("Private plans", Redemption.rdoDefaultFolders.olFolderCalendar)
        Dim refreshed As Dictionary(Of String, String) = Nothing
        Dim refresh As FTApplication.OnRefreshSensitiveFoldersListDelegate = Sub(list) refreshed = list
        AddHandler FTApplication.CurrentApplication.OnRefreshSensitiveFoldersList, refresh
        ShareThroughWizard(folder, "sensitive", Sub(wizard) wizard.chkPrivateByDefault.CheckState = CheckState.Checked)
        RemoveHandler FTApplication.CurrentApplication.OnRefreshSensitiveFoldersList, refresh
        ' What MonitorSensitiveFolders answers the add-in, and what the refresh hands it.
        Assert.Equal(folder.StoreID, FTApplication.CurrentApplication.SensitiveFoldersList(folder.EntryID))
        Assert.True(refreshed.ContainsKey(folder.EntryID))
    End Sub

    <Fact>
    Public Sub FolderStateQueriesAnswerFromTheDatabase()
        RunOutlook(Path.Combine(Fixture.Root, "state@localhost"), "state@localhost", "")
        Dim calendar As Redemption.RDOFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
        Dim folder As Redemption.RDOFolder = calendar.Folders.Add("Stated", Redemption.rdoDefaultFolders.olFolderCalendar)
        Dim other As Redemption.RDOFolder = calendar.Folders.Add("Unshared", Redemption.rdoDefaultFolders.olFolderCalendar)
        ShareThroughWizard(folder, "state", Sub(wizard) wizard.chkAttachments.CheckState = CheckState.Unchecked)
        Dim app = FTApplication.CurrentApplication
        Assert.Equal({True, False}, {app.GetUpdateable(folder.EntryID, folder.StoreID), app.GetUpdateable(other.EntryID, other.StoreID)})
        Assert.Equal({False, True}, {app.GetFlag(folder.EntryID, folder.StoreID, FTApplication.FolderFlag.Attachment), app.GetFlag(other.EntryID, other.StoreID, FTApplication.FolderFlag.Attachment)})
        Assert.Equal({True, False}, {app.IsReadOnlyFolder(folder.EntryID, folder.StoreID, CRecipient.eRights.FullRights), app.IsReadOnlyFolder(other.EntryID, other.StoreID, CRecipient.eRights.FullRights)})
    End Sub
End Class
