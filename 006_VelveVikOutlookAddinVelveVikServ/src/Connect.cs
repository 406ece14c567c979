/*
 * Outlook add-in that talks to the program over a duplex net.tcp channel. OnConnection builds the
 * channel, calls SaveClientCallback, reads the sensitive folder list, adds a toolbar of commands
 * and hooks each sync object's start and end. Every outgoing request goes through Call, which
 * keeps pumping Outlook's messages while it waits. Incoming callbacks that touch Outlook are moved
 * onto Outlook's thread by OnOutlook through a hidden control. OnDisconnection aborts the channel
 * and the factory.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.ServiceModel;
using System.Windows.Forms;
using Extensibility;
using VelveVik.OutlookAddin.VelveVikServiceReference;
using Office = Microsoft.Office.Core;
using Outlook = Microsoft.Office.Interop.Outlook;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("VelveVik.Tests")]

namespace VelveVik.OutlookAddin
{
    /// <summary>
    /// The class Outlook loads. On connection it opens the duplex session to the program's service,
    /// gives Outlook's explorer a command for each operation the service offers a user and passes on
    /// Outlook's send/receive; it answers the program's callbacks from Outlook.
    /// </summary>
    [ComVisible(true), ProgId("VelveVik.OutlookAddin.Connect")]
    [CallbackBehavior(UseSynchronizationContext = false, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class Connect : IDTExtensibility2, IFTVelveVikServiceCallback
    {
        /// <summary>
        /// Set in OnConnection; the callbacks use its Session.
        /// </summary>
        Outlook.Application application;
        /// <summary>
        /// This is the explorer that was active at connection; the toolbar goes on it, and each
        /// command reads its CurrentFolder at click time.
        /// </summary>
        Outlook.Explorer explorer;
        // Created on Outlook's thread, which callbacks that use Outlook are handed to.
        Control outlookThread;
        /// <summary>
        /// Kept so that OnDisconnection can abort it after the channel.
        /// </summary>
        DuplexChannelFactory<IFTVelveVikService> factory;
        /// <summary>
        /// Internal so that the VelveVik.Tests assembly can reach it; it is null until OnConnection
        /// creates the channel.
        /// </summary>
        internal IFTVelveVikService Service;
        // Buttons and send/receive groups whose events are handled stay referenced here.
        readonly List<object> handled = new List<object>();
        /// <summary>
        /// Filled first from MonitorSensitiveFolders, then replaced as a whole by
        /// RefreshSensitiveFoldersListCallback.
        /// </summary>
        Dictionary<string, string> sensitiveFolders;

        // The environment variable, else the host's appSettings, else the default.
        static string Setting(string variable, string name, string defaultValue)
        {
            // ?? falls through only on null, so a variable set to an empty string still wins over
            // the config.
            return Environment.GetEnvironmentVariable(variable) ?? ConfigurationManager.AppSettings[name] ?? defaultValue;
        }

        /// <summary>
        /// The order matters: the control exists before any callback can arrive, and the channel
        /// exists before AddCommands wires buttons that call Service.
        /// </summary>
        public void OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom)
        {
            application = (Outlook.Application)Application;
            explorer = application.ActiveExplorer();
            // Made here, on Outlook's thread, so that its Invoke later runs work on this thread.
            outlookThread = new Control();
            // Forces the window handle to be created now; Invoke needs a handle to marshal onto
            // this thread.
            outlookThread.CreateControl();

            // The program keeps a panel's call open until the panel is closed.
            var binding = new NetTcpBinding(SecurityMode.None) { SendTimeout = TimeSpan.FromHours(12), ReceiveTimeout = TimeSpan.MaxValue };
            // InstanceContext(this) makes this object the receiver of callbacks. Because
            // UseSynchronizationContext is false and ConcurrencyMode is Multiple, callbacks run on
            // WCF threads, which is why OnOutlook exists.
            factory = new DuplexChannelFactory<IFTVelveVikService>(new InstanceContext(this), binding,
                new EndpointAddress("net.tcp://localhost:" + Setting("VELVEVIK_PORT", "ServicePort", "8731") + "/VelveVikService"));
            // The channel opens implicitly on its first call.
            Service = factory.CreateChannel();
            // The result is discarded. If the service is unreachable, the exception leaves
            // OnConnection here, before any command is added.
            Call(Service.BeginSaveClientCallback, Service.EndSaveClientCallback);
            sensitiveFolders = Call(Service.BeginMonitorSensitiveFolders, Service.EndMonitorSensitiveFolders);

            // Runs only after both startup calls have been answered.
            AddCommands();
            foreach (Outlook.SyncObject sync in application.Session.SyncObjects)
            {
                // Run logs a failed call, so a service error is not thrown back into Outlook's
                // sync event.
                sync.SyncStart += () => Run(() => Call(Service.BeginSendReceiveStart, Service.EndSendReceiveStart));
                sync.SyncEnd += () => Run(() => Call(Service.BeginSendReceiveEnd, Service.EndSendReceiveEnd));
                // Keeping the SyncObject referenced keeps its COM wrapper, and so its event
                // hookup, alive; a collected wrapper stops raising events.
                handled.Add(sync);
            }
        }

        /// <summary>
        /// Each object is checked for null, since OnConnection may have thrown before creating it.
        /// </summary>
        public void OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom)
        {
            // Closing a duplex channel hangs under Mono; aborting ends the session at once.
            if (Service != null)
                ((ICommunicationObject)Service).Abort();
            // Aborted after the channel it created.
            if (factory != null)
                factory.Abort();
            // Releases the hidden control's window handle.
            if (outlookThread != null)
                outlookThread.Dispose();
        }

        /// <summary>
        /// Required by IDTExtensibility2; the add-in does nothing at these points.
        /// </summary>
        public void OnAddInsUpdate(ref Array custom) { }

        public void OnStartupComplete(ref Array custom) { }

        public void OnBeginShutdown(ref Array custom) { }

        void AddCommands()
        {
            // The arguments are the name, top position, MenuBar false and Temporary true, so
            // Office does not keep the bar after Outlook closes.
            Office.CommandBar bar = explorer.CommandBars.Add(Setting("VELVEVIK_TITLE", "Title", "ShareO"), Office.MsoBarPosition.msoBarTop, false, true);
            // The lambda adapts the four-argument Begin to Call's (callback, state) shape. The
            // number picks the panel: 2 for Share, 1 for Management, 3 for Options, passed on to
            // the program's ShowMP.
            AddCommand(bar, "Share", "Share folder", f => Call((c, s) => Service.BeginShowMenagementPanel(f.EntryID, f.StoreID, 2, c, s), Service.EndShowMenagementPanel));
            AddCommand(bar, "Management", "Management panel", f => Call((c, s) => Service.BeginShowMenagementPanel(f.EntryID, f.StoreID, 1, c, s), Service.EndShowMenagementPanel));
            AddCommand(bar, "Options", "Options", f => Call((c, s) => Service.BeginShowMenagementPanel(f.EntryID, f.StoreID, 3, c, s), Service.EndShowMenagementPanel));
            AddCommand(bar, "AddDocs", "Add documents", f => Call((c, s) => Service.BeginShowAddDocs(f.EntryID, f.StoreID, c, s), Service.EndShowAddDocs));
            AddCommand(bar, "UpdateFolder", "Update folder", f => Call((c, s) => Service.BeginUpdateFolder(f.EntryID, f.StoreID, c, s), Service.EndUpdateFolder));
            // Commands that do not need a folder ignore f, but still receive the current folder.
            AddCommand(bar, "UpdateAll", "Update all", f => Call(Service.BeginUpdateAll, Service.EndUpdateAll));
            AddCommand(bar, "UpdateReport", "Update report", f => Call((c, s) => Service.BeginShowUpdateReport(f.EntryID, f.StoreID, c, s), Service.EndShowUpdateReport));
            AddCommand(bar, "RemoveReminders", "Remove reminders", f => Call((c, s) => Service.BeginRemoveReminders(f.EntryID, f.StoreID, c, s), Service.EndRemoveReminders));
            AddCommand(bar, "LinksFolder", "Open links folder", f => Call((c, s) => Service.BeginOpenLinksFolder(f.EntryID, f.StoreID, c, s), Service.EndOpenLinksFolder));
            AddCommand(bar, "About", "About", f => Call(Service.BeginShowAbout, Service.EndShowAbout));
            AddCommand(bar, "Activate", "Activate", f => Call(Service.BeginActivate, Service.EndActivate));
            AddCommand(bar, "BugReport", "Bug report", f => Call(Service.BeginBugReport, Service.EndBugReport));
            AddCommand(bar, "Help", "Help", f => Call(Service.BeginShowHelp, Service.EndShowHelp));
            bar.Visible = true;
        }

        void AddCommand(Office.CommandBar bar, string tag, string caption, Action<Outlook.MAPIFolder> command)
        {
            // Temporary: true keeps the button from being saved with Outlook's settings.
            var button = (Office.CommandBarButton)bar.Controls.Add(Office.MsoControlType.msoControlButton, Temporary: true);
            button.Tag = tag;
            button.Caption = caption;
            // The folder is read at click time, so each click acts on the folder shown then; Run
            // logs any failure.
            button.Click += (Office.CommandBarButton ctrl, ref bool cancelDefault) => Run(() => command(explorer.CurrentFolder));
            // Holding the button keeps its Click hookup from being lost when the wrapper is
            // collected.
            handled.Add(button);
        }

        /// <summary>
        /// Logs the exception through Trace and swallows it, so a failed command or sync handler
        /// never reaches Outlook.
        /// </summary>
        static void Run(Action action)
        {
            try
            {
                action();
            }
            catch (Exception ex)
            {
                Trace.TraceError(ex.ToString());
            }
        }

        /// <summary>
        /// Makes a call to the program and lets Outlook's messages go on until it is answered, so
        /// that callbacks which need Outlook's thread are answered meanwhile.
        /// </summary>
        static T Call<T>(Func<AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, T> end)
        {
            // No AsyncCallback or state is given; completion is found by polling the wait handle
            // instead.
            IAsyncResult call = begin(null, null);
            // Every 50 ms DoEvents runs Outlook's pending messages, including work queued by
            // OnOutlook. A plain blocking wait would deadlock, and a panel call can stay open for
            // hours under the 12-hour SendTimeout.
            while (!call.AsyncWaitHandle.WaitOne(50))
                Application.DoEvents();
            // End rethrows here any fault or timeout of the call, on Outlook's thread.
            return end(call);
        }

        static void Call(Func<AsyncCallback, object, IAsyncResult> begin, Action<IAsyncResult> end)
        {
            // Adapts a void End to the generic form by returning a dummy 0.
            Call(begin, call => { end(call); return 0; });
        }

        /// <summary>
        /// Runs a callback's work on Outlook's thread; an error is logged and not handed back, so
        /// the session is not lost.
        /// </summary>
        T OnOutlook<T>(Func<T> answer)
        {
            try
            {
                // This blocks the WCF thread until Outlook's thread runs answer. The program sends
                // these callbacks only while an add-in call is in progress, so Outlook's thread is
                // then inside Call's DoEvents loop.
                return (T)outlookThread.Invoke(answer);
            }
            catch (Exception ex)
            {
                Trace.TraceError(ex.ToString());
                // On failure the caller gets the default value, for example null from
                // PickFolderCallback or GetCategoriesCallback.
                return default(T);
            }
        }

        void OnOutlook(Action answer)
        {
            // Adapts a void action to the generic form by returning a dummy 0.
            OnOutlook(() => { answer(); return 0; });
        }

        #region IFTVelveVikServiceCallback

        public FTVelveVikServiceData PickFolderCallback()
        {
            return OnOutlook(() =>
            {
                // PickFolder returns null when the user cancels, and then the callback returns
                // null.
                Outlook.MAPIFolder folder = application.Session.PickFolder();
                return folder == null ? null : new FTVelveVikServiceData { EntryID = folder.EntryID, StoreID = folder.StoreID };
            });
        }

        public string GetCategoriesCallback(string ItemType)
        {
            // Outlook lists the same categories for every kind of item; the library asks for contacts.
            return OnOutlook(() =>
            {
                // The new contact only hosts the dialog; it is not saved here.
                var contact = (Outlook.ContactItem)application.CreateItem(Outlook.OlItemType.olContactItem);
                contact.ShowCategoriesDialog();
                // Returns the categories the user chose as Outlook's single string.
                return contact.Categories;
            });
        }

        public void OpenFolderInOutlookCallback(string FolderID, string StoreID)
        {
            // GetFolderFromID throws for an unknown ID, and OnOutlook logs that.
            OnOutlook(() => explorer.CurrentFolder = application.Session.GetFolderFromID(FolderID, StoreID));
        }

        public void SendMailByAccountCallback(string ItemID, string StoreID, string AccountName)
        {
            OnOutlook(() =>
            {
                // The cast throws if the item is not a mail item.
                var mail = (Outlook.MailItem)application.Session.GetItemFromID(ItemID, StoreID);
                // Items that are already sent are left alone, so a repeated callback sends only
                // once.
                if (!mail.Sent)
                {
                    // Accounts is indexed by the account's display name.
                    mail.SendUsingAccount = application.Session.Accounts[AccountName];
                    mail.Send();
                }
            });
        }

        [DllImport("user32.dll")]
        static extern bool SetForegroundWindow(IntPtr hWnd);

        /// <summary>
        /// Runs on the WCF thread directly, since SetForegroundWindow needs no Outlook object; its
        /// return value is ignored.
        /// </summary>
        public void BringWindowToForegroundCallback(IntPtr hWnd)
        {
            try
            {
                SetForegroundWindow(hWnd);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
                // Not on Windows: the program's window stays where it is.
            }
        }

        public void RefreshSensitiveFoldersListCallback(Dictionary<string, string> FoldersList)
        {
            // Assigned on the WCF callback thread without passing through Outlook's thread.
            sensitiveFolders = FoldersList;
        }

        // The program's callbacks are answered by the methods above.
        public IAsyncResult BeginPickFolderCallback(AsyncCallback callback, object asyncState) => throw new NotSupportedException();
        /// <summary>
        /// Each Begin/End pair throws NotSupportedException, so any caller that reaches one gets an
        /// exception instead of a result.
        /// </summary>
        public FTVelveVikServiceData EndPickFolderCallback(IAsyncResult result) => throw new NotSupportedException();
        public IAsyncResult BeginBringWindowToForegroundCallback(IntPtr hWnd, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
        public void EndBringWindowToForegroundCallback(IAsyncResult result) => throw new NotSupportedException();
        public IAsyncResult BeginSendMailByAccountCallback(string ItemID, string StoreID, string AccountName, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
        public void EndSendMailByAccountCallback(IAsyncResult result) => throw new NotSupportedException();
        public IAsyncResult BeginGetCategoriesCallback(string ItemType, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
        public string EndGetCategoriesCallback(IAsyncResult result) => throw new NotSupportedException();
        public IAsyncResult BeginOpenFolderInOutlookCallback(string FolderID, string StoreID, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
        public void EndOpenFolderInOutlookCallback(IAsyncResult result) => throw new NotSupportedException();
        public IAsyncResult BeginRefreshSensitiveFoldersListCallback(Dictionary<string, string> FoldersList, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
        public void EndRefreshSensitiveFoldersListCallback(IAsyncResult result) => throw new NotSupportedException();

        #endregion
    }
}
