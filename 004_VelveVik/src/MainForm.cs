using System;
using System.Collections.Generic;
using System.Configuration;
using System.Drawing;
using System.Linq;
using System.ServiceModel;
using System.Threading;
using System.Windows.Forms;
using VelveVik.Library;
using VelveVik.ServiceLibrary;

namespace VelveVik
{
	/// <summary>
	/// The program's window. It starts FTApplication, hosts the service that the Outlook add-in calls,
	/// hands each service event to FTApplication on this window's thread and answers FTApplication's
	/// events through the service's callbacks.
	/// </summary>
	public class MainForm : Form
	{
		public static string Title
		{
			get { return Setting("VELVEVIK_TITLE", "Title", "ShareO"); }
		}

		public static string ServiceAddress
		{
			get { return "net.tcp://localhost:" + Setting("VELVEVIK_PORT", "ServicePort", "8731") + "/VelveVikService"; }
		}

		FTApplication app;
		readonly FTVelveVikService service = new FTVelveVikService();
		ServiceHost host;
		// Under Mono a two-way callback reaches the add-in only while one of its calls is in
		// progress; callbacks made at another time wait for its next call.
		int callsInProgress;
		// Panels whose calls wait for their forms, and whether the window is closing.
		int panelsOpen;
		volatile bool closing;
		readonly Queue<Action> waitingCallbacks = new Queue<Action>();

		static string Setting(string variable, string name, string defaultValue)
		{
			return Environment.GetEnvironmentVariable(variable) ?? ConfigurationManager.AppSettings[name] ?? defaultValue;
		}

		public MainForm()
		{
			Text = Title;
			ClientSize = new Size(360, 60);
			StartPosition = FormStartPosition.CenterScreen;
			Controls.Add(new Label { Dock = DockStyle.Fill, Text = ServiceAddress, TextAlign = ContentAlignment.MiddleCenter });
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			app = new FTApplication(Title);
			if (!app.Start())
			{
				Close();
				return;
			}
			WireService();
			WireApplication();
			host = new ServiceHost(service);
			host.AddServiceEndpoint(typeof(IFTVelveVikService), new NetTcpBinding(SecurityMode.None) { ReceiveTimeout = TimeSpan.MaxValue, SendTimeout = TimeSpan.FromHours(1) }, ServiceAddress);
			host.Open();
			app.AddinLoaded();
		}

		protected override void OnFormClosed(FormClosedEventArgs e)
		{
			// Closing the window ends the program: the library's forms close first, so that the
			// add-in's calls that wait for them return before the service closes.
			closing = true;
			foreach (Form form in Application.OpenForms.Cast<Form>().Where(form => form != this).ToList())
				form.Close();
			for (int i = 0; panelsOpen > 0 && i < 100; i++)
			{
				Application.DoEvents();
				Thread.Sleep(50);
			}
			if (host != null)
			{
				try { host.Close(TimeSpan.FromSeconds(2)); }
				catch { host.Abort(); }
			}
			if (app != null)
				app.Dispose();
			base.OnFormClosed(e);
		}

		void WireService()
		{
			service.OnShowMenagementPanel += (folderID, storeID, panel) => Panel(() => app.ShowMP(folderID, storeID, panel));
			service.OnRemoveReminders += (folderID, storeID) => Call(() => app.RemoveReminders(folderID, storeID));
			service.OnIsFolderReadOnly += (folderID, storeID, value) => Call(() => app.IsReadOnlyFolder(folderID, storeID, value));
			service.OnUpdateFolder += (folderID, storeID) => Call(() => app.UpdateFolder(folderID, storeID));
			service.OnUpdateAll += () => Call(app.UpdateAll);
			service.OnShowAddDocs += (folderID, storeID) => Panel(() => app.ShowAddDocs(folderID, storeID));
			service.OnStartSendReceive += () => Call(app.SendAndReceiveStarted);
			service.OnGetFlag += (folderID, storeID, flag) => Call(() => app.GetFlag(folderID, storeID, flag));
			service.OnSendReceiveStart += () => Call(app.SendAndReceiveStarted);
			service.OnSendReceiveEnd += () => Call(app.SendAndReceiveEnded);
			service.OnShowAboutDialog += () => Call(app.ShowAbout);
			service.OnActivate += () => Call(app.ActivateMenuButton);
			service.OnBugReport += () => Call(app.ReportBug);
			service.OnShowHelp += () => Call(app.ShowHelp);
			service.OnGetProductActivation += () => Call(() => new FTVelveVikServiceData { ProductActivation = (FTVelveVikServiceData.ActivationState)app.ActivationState() });
			service.OnGetUpdateable += (folderID, storeID) => Call(() => app.GetUpdateable(folderID, storeID));
			service.OnOpenLinksFolder += (folderID, storeID) => Call(() => app.OpenLinksFolder(folderID, storeID));
			service.OnShowUpdateReport += (folderID, storeID) => Panel(() => app.UpdateReport(folderID, storeID));
			service.OnMonitorSensitiveFolders += () => Call(() => app.SensitiveFoldersList);
		}

		void WireApplication()
		{
			app.OnGetPickedFolder += (ref object folder) => folder = callsInProgress > 0 ? Try(service.PickFolder) : null;
			app.OnGetCategories += (string itemType, ref string categories) => categories = callsInProgress > 0 ? Try(() => service.GetCategories(itemType)) : "";
			app.OnShowFolderInOL += (folderID, storeID) => Callback(() => service.OpenFolderInOutlook(folderID, storeID));
			app.OnBringWindowToForeground += hWnd => Callback(() => service.BringWindowToForeground(hWnd));
			app.OnSendByOutlook += (itemID, storeID, accountName) => Callback(() => service.SendMailByAccount(itemID, storeID, accountName));
			app.OnRefreshSensitiveFoldersList += foldersList => Callback(() => service.RefreshSensitiveFoldersList(foldersList));
		}

		T Call<T>(Func<T> action)
		{
			Interlocked.Increment(ref callsInProgress);
			try
			{
				SendWaitingCallbacks();
				return (T)Invoke(action);
			}
			finally
			{
				Interlocked.Decrement(ref callsInProgress);
			}
		}

		void Call(Action action)
		{
			Call<object>(() => { action(); return null; });
		}

		/// <summary>
		/// Opens a panel and keeps the add-in's call open while a form opened since the call began
		/// (the panel, or a form it opened later), hidden or shown, is still open, so the panel and
		/// its dialogs can ask the add-in for a folder or categories.
		/// </summary>
		void Panel(Action open)
		{
			Interlocked.Increment(ref callsInProgress);
			Interlocked.Increment(ref panelsOpen);
			try
			{
				List<Form> before = Call(() =>
				{
					List<Form> openBefore = Application.OpenForms.Cast<Form>().ToList();
					open();
					return openBefore;
				});
				while (!closing && Call(() => Application.OpenForms.Cast<Form>().Except(before).Any()))
					Thread.Sleep(200);
			}
			finally
			{
				Interlocked.Decrement(ref panelsOpen);
				Interlocked.Decrement(ref callsInProgress);
			}
		}

		void Callback(Action callback)
		{
			if (callsInProgress > 0)
				Try(() => { callback(); return 0; });
			else
				lock (waitingCallbacks)
					waitingCallbacks.Enqueue(callback);
		}

		void SendWaitingCallbacks()
		{
			while (true)
			{
				Action callback;
				lock (waitingCallbacks)
				{
					if (waitingCallbacks.Count == 0)
						return;
					callback = waitingCallbacks.Dequeue();
				}
				Try(() => { callback(); return 0; });
			}
		}

		static T Try<T>(Func<T> callback)
		{
			try
			{
				return callback();
			}
			catch (Exception ex)
			{
				FTErrorLogger.Log(ex);
				return default(T);
			}
		}
	}
}
