/*
 * Connects a WCF client to handlers inside the host process, and carries the host's requests back
 * to that client. Each operation either raises a matching event, whose subscriber does the work
 * and may supply a return value, or calls a method on the client's duplex callback channel. One
 * service object serves every call at once, so all sessions share the event subscriptions and the
 * single cached callback channel. The host can push requests to the client from outside a WCF call
 * only after that channel is stored. SaveClientCallback stores it, and so does the first
 * callback-using operation that runs inside a WCF call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;

namespace VelveVik.ServiceLibrary
{
    /// <summary>
    /// Single mode lets one object, which can be handed to the service host already constructed,
    /// serve every client and session. Multiple concurrency lets operations run in parallel, and
    /// lets an operation call the client back while that operation is still running.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class FTVelveVikService : IFTVelveVikService
    {
        #region public events

        public event ShowMPEventHandler OnShowMenagementPanel;
        /// <summary>
        /// Each wrapper raises its event only when someone has subscribed. With no subscriber, the
        /// call does nothing and reports nothing to the caller.
        /// </summary>
        public void ShowMenagementPanel(string folderID, string storeID, int panel)
        {
            if (OnShowMenagementPanel != null)
                OnShowMenagementPanel(folderID, storeID, panel);
        }


        public event PassingFolderInfoEventHandler OnRemoveReminders;
        public void RemoveReminders(string folderID, string storeID)
        {
            if (OnRemoveReminders != null)
                OnRemoveReminders(folderID, storeID);
        }

        public event ReadOnlyFolderEventHandler OnIsFolderReadOnly;
        /// <summary>
        /// When several handlers subscribe, the multicast delegate returns only the last handler's
        /// result. With no handler, the folder is reported as not read-only.
        /// </summary>
        public bool IsFolderReadOnly(string folderID, string storeID, int value)
        {
            if (OnIsFolderReadOnly != null)
                return OnIsFolderReadOnly(folderID, storeID, value);

            return false;
        }

        public event PassingFolderInfoEventHandler OnUpdateFolder;
        public void UpdateFolder(string folderID, string storeID)
        { 
            if(OnUpdateFolder != null)
                OnUpdateFolder(folderID, storeID);
        }

        public event SimpleEventHandler OnUpdateAll;
        public void UpdateAll()
        {
            if (OnUpdateAll != null)
                OnUpdateAll();
        }

        public event PassingFolderInfoEventHandler OnShowAddDocs;
        public void ShowAddDocs(string folderID, string storeID)
        {
            if (OnShowAddDocs != null)
                OnShowAddDocs(folderID, storeID);
        }

        public event SimpleEventHandler OnStartSendReceive;
        public void StartSendReceive()
        {
            if (OnStartSendReceive != null)
                OnStartSendReceive();
        }

        public event GetFlagEventHandler OnGetFlag;
        /// <summary>
        /// As in IsFolderReadOnly, false is returned when no handler is attached, and the last
        /// subscriber's answer wins when there are several.
        /// </summary>
        public bool GetFlag(string folderID, string storeID, int flag)
        {
            if (OnGetFlag != null)
                return OnGetFlag(folderID, storeID, flag);

            return false;
        }

        /// <summary>
        /// Asks the client to choose a folder and returns the client's answer. If no channel is
        /// cached yet, the current WCF call's callback channel is taken and kept for later calls.
        /// Called outside any WCF call with nothing cached, it returns null without contacting a
        /// client.
        /// </summary>
        public FTVelveVikServiceData PickFolder()
        {
            if (clientCallback == null)
            {
                if (OperationContext.Current != null)
                {
                    clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
                    return clientCallback.PickFolderCallback();
                }

                return null;
            }

            return clientCallback.PickFolderCallback();
        }

        /// <summary>
        /// Stores the calling client's channel and replaces any earlier one, so later
        /// host-initiated requests reach this client. It reads OperationContext.Current without a
        /// null check, so it must run inside a WCF call.
        /// </summary>
        public void SaveClientCallback()
        {
            clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
        }
        #endregion

        #region Activation Events
        public event SimpleEventHandler OnSendReceiveStart;
        public void SendReceiveStart()
        {
            if (OnSendReceiveStart != null)
                OnSendReceiveStart();
        }

        public event SimpleEventHandler OnSendReceiveEnd;
        public void SendReceiveEnd()
        {
            if (OnSendReceiveEnd != null)
                OnSendReceiveEnd();
        }

        public event SimpleEventHandler OnShowAboutDialog;
        public void ShowAbout()
        {
            if (OnShowAboutDialog != null)
                OnShowAboutDialog();
        }

        public event SimpleEventHandler OnActivate;
        public void Activate()
        {
            if (OnActivate != null)
                OnActivate();
        }

        public event SimpleEventHandler OnBugReport;
        public void BugReport()
        {
            if (OnBugReport != null)
                OnBugReport();
        }
        #endregion

        #region client callbacks
        /// <summary>
        /// Follows the same capture-or-reuse path as PickFolder. With no cached channel and no
        /// current WCF call, the request is dropped silently.
        /// </summary>
        public void BringWindowToForeground(IntPtr hWnd)
        {
            if (clientCallback == null)
            {
                if (OperationContext.Current != null)
                {
                    clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
                    clientCallback.BringWindowToForegroundCallback(hWnd);
                }

                return ;
            }

            clientCallback.BringWindowToForegroundCallback(hWnd);
        }

        public void SendMailByAccount(string ItemID, string StoreID, string AccountName)
        {
            if (clientCallback == null)
            {
                if (OperationContext.Current != null)
                {
                    clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
                    clientCallback.SendMailByAccountCallback(ItemID, StoreID, AccountName);
                }

                return;
            }

            clientCallback.SendMailByAccountCallback(ItemID, StoreID, AccountName);
        }

        public event SimpleEventHandler OnShowHelp;
        public void ShowHelp()
        {
            if (OnShowHelp != null)
                OnShowHelp();
        }

        /// <summary>
        /// Returns an empty string, not null, when no channel exists. Otherwise it returns whatever
        /// the client's GetCategoriesCallback returns.
        /// </summary>
        public string GetCategories(string ItemType)
        {
            if (clientCallback == null)
            {
                if (OperationContext.Current != null)
                {
                    clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
                    return clientCallback.GetCategoriesCallback(ItemType);
                }

                return "";
            }

            return clientCallback.GetCategoriesCallback(ItemType);
        }

        /// <summary>
        /// Same capture-or-reuse path as BringWindowToForeground; the folder is identified by the
        /// folder ID and store ID pair.
        /// </summary>
        public void OpenFolderInOutlook(string FolderID, string StoreID)
        {
            if (clientCallback == null)
            {
                if (OperationContext.Current != null)
                {
                    clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
                    clientCallback.OpenFolderInOutlookCallback(FolderID, StoreID);
                }

                return;
            }

            clientCallback.OpenFolderInOutlookCallback(FolderID, StoreID);
        }
        #endregion

        #region additional communication with client
        public event GetProductActivationEventHandler OnGetProductActivation;
        /// <summary>
        /// Null means no handler supplied activation data, so callers must check for null before
        /// reading ProductActivation.
        /// </summary>
        public FTVelveVikServiceData GetProductActivation()
        {
            if (OnGetProductActivation != null)
            {
                return OnGetProductActivation();
            }

            return null;
        }

        public event GetUpdateableEventHandler OnGetUpdateable;
        public bool GetUpdateable(string FolderID, string StoreID)
        {
            if (OnGetUpdateable != null)
                return OnGetUpdateable(FolderID, StoreID);

            return false;
        }

        public event PassingFolderInfoEventHandler OnOpenLinksFolder;
        public void OpenLinksFolder(string FolderID, string StoreID)
        {
            if (OnOpenLinksFolder != null)
                OnOpenLinksFolder(FolderID, StoreID);
        }

        public event PassingFolderInfoEventHandler OnShowUpdateReport;
        public void ShowUpdateReport(string FolderID, string StoreID)
        {
            if (OnShowUpdateReport != null)
                OnShowUpdateReport(FolderID, StoreID);
        }


        /// <summary>
        /// The whole dictionary is sent to the client in one callback. When no client channel is
        /// known, the list is not sent.
        /// </summary>
        public void RefreshSensitiveFoldersList(Dictionary<string, string> FoldersList)
        {
            if (clientCallback == null)
            {
                if (OperationContext.Current != null)
                {
                    clientCallback = OperationContext.Current.GetCallbackChannel<IFTVelveVikServiceCallback>();
                    clientCallback.RefreshSensitiveFoldersListCallback(FoldersList);
                }

                return;
            }

            clientCallback.RefreshSensitiveFoldersListCallback(FoldersList);
        }

        public event MonitorSensitiveFoldersDelegate OnMonitorSensitiveFolders;
        /// <summary>
        /// Null means no handler is attached, which a caller can tell apart from an empty
        /// dictionary returned by a handler.
        /// </summary>
        public Dictionary<string, string> MonitorSensitiveFolders()
        {
            if (OnMonitorSensitiveFolders != null)
                return OnMonitorSensitiveFolders();

            return null;
        }

        #endregion

        /// <summary>
        /// Shared by every session because the service object is single. It is set by the first
        /// callback-using call made inside WCF, or replaced by SaveClientCallback, and is never
        /// cleared in this class.
        /// </summary>
        private IFTVelveVikServiceCallback clientCallback = null;
    }

    #region data definitions
    /// <summary>
    /// PickFolder and GetProductActivation both return this type. Only the three properties marked
    /// as data members travel to the client.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public class FTVelveVikServiceData
    {

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string EntryID {
            get;
            set;
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string StoreID {
            get;
            set;
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public ActivationState ProductActivation {
            get;
            set;
        }


        /// <summary>
        /// Values are explicit and Activated is 0, so an instance whose ProductActivation was never
        /// set reads as Activated.
        /// </summary>
        public enum ActivationState { 
            Activated = 0,
            Trial = 1,
            TrialExpired = 2,
        }
    }
    #endregion

    #region delegates
    /// <summary>
    /// These delegate shapes fix which arguments each event receives. For the bool and
    /// object-returning ones, they also fix what the matching service method can return.
    /// </summary>
    public delegate void ShowMPEventHandler(string FolderID, string StoreID, int Panel);
    public delegate void PassingFolderInfoEventHandler(string FolderID, string StoreID);
    public delegate bool ReadOnlyFolderEventHandler(string FolderID, string StoreID, int value);
    public delegate void SimpleEventHandler();

    public delegate bool GetFlagEventHandler(string FolderID, string StoreID, int Flag);

    /// <summary>
    /// Used by MonitorSensitiveFolders, which returns the handler's dictionary unchanged.
    /// </summary>
    public delegate Dictionary<string, string> MonitorSensitiveFoldersDelegate();

    #region Activation Delegates
    public delegate FTVelveVikServiceData GetProductActivationEventHandler();
    public delegate bool GetUpdateableEventHandler(string FolderID, string StoreID);


    #endregion
    #endregion
}
