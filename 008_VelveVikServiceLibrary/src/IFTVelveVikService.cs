/*
 * Declares the duplex WCF contract: operations the client may call on the service, and operations
 * the service may call back on the client. The contract requires a session and names the callback
 * interface that a connecting client must implement. No operation is marked one-way, so every
 * caller waits for the other side to reply.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;

namespace VelveVik.ServiceLibrary
{
    /// <summary>
    /// SessionMode.Required makes the host refuse, when it opens, any endpoint whose binding cannot
    /// carry sessions. CallbackContract makes the binding duplex.
    /// </summary>
    [ServiceContract(SessionMode = SessionMode.Required, CallbackContract = typeof(IFTVelveVikServiceCallback))]
    public interface IFTVelveVikService
    {
        [OperationContract]
        void ShowMenagementPanel(string folderID, string storeID, int panel);

        [OperationContract]
        void RemoveReminders(string folderID, string storeID);

        [OperationContract]
        bool IsFolderReadOnly(string folderID, string storeID, int value);

        [OperationContract]
        void UpdateFolder(string folderID, string storeID);

        [OperationContract]
        void UpdateAll();

        [OperationContract]
        void ShowAddDocs(string folderID, string storeID);

        [OperationContract]
        bool GetFlag(string folderID, string storeID, int flag);

        /// <summary>
        /// Answered by a round trip to the client through PickFolderCallback, not by the service
        /// itself.
        /// </summary>
        [OperationContract]
        FTVelveVikServiceData PickFolder();

        /// <summary>
        /// Lets a client register its callback channel without doing anything else. Later calls by
        /// the host then reach that client.
        /// </summary>
        [OperationContract]
        void SaveClientCallback();

        [OperationContract]
        void SendReceiveStart();

        [OperationContract]
        void SendReceiveEnd();

        [OperationContract]
        void ShowAbout();

        [OperationContract]
        void Activate();

        [OperationContract]
        void BugReport();

        [OperationContract]
        void BringWindowToForeground(IntPtr hWnd);

        [OperationContract]
        void SendMailByAccount(string ItemID, string StoreID, string AccountName);

        [OperationContract]
        void ShowHelp();

        [OperationContract]
        string GetCategories(string ItemType);

        [OperationContract]
        void OpenFolderInOutlook(string FolderID, string StoreID);

        [OperationContract]
        FTVelveVikServiceData GetProductActivation();

        [OperationContract]
        bool GetUpdateable(string FolderID, string StoreID);

        [OperationContract]
        void OpenLinksFolder(string FolderID, string StoreID);

        [OperationContract]
        void ShowUpdateReport(string FolderID, string StoreID);

        /// <summary>
        /// Forwarded unchanged to the client's RefreshSensitiveFoldersListCallback.
        /// </summary>
        [OperationContract()]
        void RefreshSensitiveFoldersList(Dictionary<string, string> FoldersList);

        [OperationContract()]
        Dictionary<string, string> MonitorSensitiveFolders();
    }

    /// <summary>
    /// Carries no ServiceContract attribute of its own. WCF treats it as a contract because the
    /// service contract names it as its callback.
    /// </summary>
    public interface IFTVelveVikServiceCallback
    {
        /// <summary>
        /// Returns data, so the service's PickFolder call cannot finish until the client has
        /// answered.
        /// </summary>
        [OperationContract]
        FTVelveVikServiceData PickFolderCallback();

        [OperationContract]
        void BringWindowToForegroundCallback(IntPtr hWnd);

        [OperationContract]
        void SendMailByAccountCallback(string ItemID, string StoreID, string AccountName);

        /// <summary>
        /// The string returned here becomes the service's GetCategories result.
        /// </summary>
        [OperationContract]
        string GetCategoriesCallback(string ItemType);

        [OperationContract]
        void OpenFolderInOutlookCallback(string FolderID, string StoreID);

        [OperationContract()]
        void RefreshSensitiveFoldersListCallback(Dictionary<string, string> FoldersList);
    }
}
