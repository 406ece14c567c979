/*
 * Starts VelveVik.exe as a separate mono process on a free loopback port with its own temporary
 * home. Per test, it then connects the Outlook add-in on an STA thread that runs a message loop,
 * and reaches the program through the add-in's Service. The constructor waits until the program
 * accepts TCP connections. ConnectAddin must run before OnOutlook or addin are used, since it
 * fills both outlookThread and addin. Dispose disconnects the add-in first, then stops the
 * program.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using Extensibility;
using Microsoft.Office.Core;
using VelveVik.OutlookAddin;
using Xunit;
using Client = VelveVik.OutlookAddin.VelveVikServiceReference;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace VelveVik.Tests
{
    /// <summary>
    /// Runs VelveVik.exe on a free port with its own home, store and post office, and the add-in in
    /// this process, on a thread of its own as in Outlook, against the stand-in Outlook of the same
    /// profile.
    /// </summary>
    public class OutlookAddinTests : IDisposable
    {
        /// <summary>
        /// Upper bound on both waits: the program's service opening and the folder picker
        /// appearing.
        /// </summary>
        static readonly TimeSpan Patience = TimeSpan.FromSeconds(60);
        readonly string dir = Path.Combine(Path.GetTempPath(), "velvevik-addin-" + Guid.NewGuid().ToString("N"));
        readonly Process program;
        /// <summary>
        /// Control created on the add-in's thread; its Invoke and BeginInvoke run work inside that
        /// thread's message loop.
        /// </summary>
        Control outlookThread;
        Outlook.Application outlook;
        Connect addin;

        public OutlookAddinTests()
        {
            // Binding to port 0 makes the system choose a free port; the listener is stopped at
            // once so the program can bind that port.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            // The program inherits these; this process reads them when the stand-in logs on.
            Environment.SetEnvironmentVariable("VELVEVIK_PORT", port.ToString());
            Environment.SetEnvironmentVariable("REDEMPTION_STORE", Path.Combine(dir, "store"));
            Environment.SetEnvironmentVariable("REDEMPTION_POSTOFFICE", Path.Combine(dir, "postoffice"));
            Environment.SetEnvironmentVariable("REDEMPTION_USER_ADDRESS", "addin@localhost");

            // Walks up from the test output directory until a parent holds 004_VelveVik, then
            // looks for VelveVik.exe under src/bin in the folder with the same name as the test's
            // own output folder.
            var bin = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar));
            DirectoryInfo root = bin;
            while (!Directory.Exists(Path.Combine(root.FullName, "004_VelveVik")))
                root = root.Parent;
            string exe = Path.Combine(root.FullName, "004_VelveVik", "src", "bin", bin.Name, "VelveVik.exe");
            // Runs under mono with its own HOME, so the program's configuration and logs land
            // inside the temporary directory; MONO_IOMAP=all lets path casing and separators
            // differ.
            var start = new ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false, WorkingDirectory = Path.GetDirectoryName(exe) };
            start.EnvironmentVariables["HOME"] = Path.Combine(dir, "home");
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            Directory.CreateDirectory(start.EnvironmentVariables["HOME"]);
            program = Process.Start(start);

            // Polls every 250 ms until a TCP connection succeeds, failing early if the program
            // exits or 60 seconds pass.
            Stopwatch waited = Stopwatch.StartNew();
            while (!Answers(port))
            {
                Assert.False(program.HasExited, "VelveVik.exe ended");
                Assert.True(waited.Elapsed < Patience, "VelveVik.exe's service did not open");
                Thread.Sleep(250);
            }
        }

        /// <summary>
        /// True when a connection to the port can be opened; the client is disposed at once, and a
        /// refused connection is reported as false.
        /// </summary>
        static bool Answers(int port)
        {
            try
            {
                using (new TcpClient("localhost", port))
                    return true;
            }
            catch (SocketException)
            {
                return false;
            }
        }

        /// <summary>
        /// Starts an STA background thread that owns a Control and runs a message loop, then
        /// creates the Outlook application and connects the add-in on that thread as a startup
        /// connection.
        /// </summary>
        void ConnectAddin()
        {
            var ready = new ManualResetEventSlim();
            var thread = new Thread(() =>
            {
                outlookThread = new Control();
                outlookThread.CreateControl();
                // Signals only after the handle exists, so the Invoke below never sees an unset or
                // handle-less control.
                ready.Set();
                System.Windows.Forms.Application.Run();
            }) { IsBackground = true };
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            ready.Wait();
            OnOutlook(() =>
            {
                outlook = new Outlook.Application();
                addin = new Connect();
                Array custom = new object[0];
                addin.OnConnection(outlook, ext_ConnectMode.ext_cm_Startup, null, ref custom);
            });
        }

        /// <summary>
        /// Blocks until the action has run on the add-in's thread; an exception thrown there is
        /// rethrown here.
        /// </summary>
        void OnOutlook(Action action)
        {
            outlookThread.Invoke(action);
        }

        /// <summary>
        /// xUnit calls this after each test on that test's own instance: it disconnects the add-in
        /// as at host shutdown and ends its message loop, stops the program, and removes the
        /// directory, ignoring an IOException from files still held.
        /// </summary>
        public void Dispose()
        {
            if (addin != null)
                OnOutlook(() =>
                {
                    Array custom = new object[0];
                    addin.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
                    System.Windows.Forms.Application.ExitThread();
                });
            if (!program.HasExited)
                program.Kill();
            program.WaitForExit();
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }

        [Fact]
        public void AddinConnectsAndTheProgramAnswersFromItsLicence()
        {
            ConnectAddin();

            Client.FTVelveVikServiceData activation = addin.Service.GetProductActivation();

            // A new user's first start is a trial; null would mean the call never reached FTApplication.
            Assert.NotNull(activation);
            Assert.Equal(Client.FTVelveVikServiceData.ActivationState.Trial, activation.ProductActivation);
        }

        [Fact]
        public void WizardOnAFolderThatCannotBeSharedAsksOutlooksFolderPickerThroughTheAddin()
        {
            ConnectAddin();
            CommandBarButton share = null;
            // Selects Drafts in the active explorer and finds the one command bar button tagged
            // Share; Single fails if there are none or several.
            OnOutlook(() =>
            {
                Outlook.Explorer explorer = outlook.ActiveExplorer();
                explorer.CurrentFolder = outlook.Session.Folders["Personal Folders"].Folders["Drafts"];
                share = explorer.CommandBars.Cast<CommandBar>().SelectMany(bar => bar.Controls.Cast<CommandBarButton>()).Single(b => b.Tag == "Share");
            });
            var done = new ManualResetEventSlim();
            // BeginInvoke rather than Invoke, so this thread stays free to find the picker while
            // Share is still running; done marks that Execute returned.
            outlookThread.BeginInvoke((Action)(() => { share.Execute(); done.Set(); }));

            Form picker = null;
            Stopwatch waited = Stopwatch.StartNew();
            // OpenForms is process-wide, so the picker opened on the add-in's thread is found from
            // this thread.
            while ((picker = System.Windows.Forms.Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Select Folder")) == null)
            {
                Assert.True(waited.Elapsed < Patience, "Outlook's folder picker did not open");
                Assert.False(done.IsSet, "the Share command ended without asking for a folder");
                Thread.Sleep(250);
            }
            string[] listed = null;
            // Reads and clicks on the picker's own thread: records every listed path, chooses the
            // Inbox and confirms.
            picker.Invoke((Action)(() =>
            {
                ListBox list = picker.Controls.OfType<ListBox>().Single();
                listed = list.Items.Cast<string>().ToArray();
                list.SelectedItem = @"\\Personal Folders\Inbox";
                ((Button)picker.AcceptButton).PerformClick();
            }));

            Assert.Contains(@"\\Personal Folders\Drafts", listed);
            // With the Inbox the program opens the wizard, which keeps the call open until it is
            // closed; without a folder it would end the call at once.
            Assert.False(done.Wait(TimeSpan.FromSeconds(5)), "the program did not open the wizard on the folder picked");
        }

        [Fact]
        public void ServiceCallWithABadFolderIdIsAnsweredFalseAndLogged()
        {
            ConnectAddin();

            // Null folder ids make the call fail inside the program; the expected answer is false
            // rather than an exception, with the error message written to the log.
            Assert.False(addin.Service.GetFlag(null, null, 6));

            // The library logs through the licensing component, into its log under the user's application data.
            string log = Path.Combine(dir, "home", ".config", "JaldaRel.Licensing", "ShareO.log");
            Assert.Contains("Object reference not set", File.ReadAllText(log));
        }
    }
}
