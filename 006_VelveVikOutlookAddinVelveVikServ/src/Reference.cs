namespace VelveVik.OutlookAddin.VelveVikServiceReference {
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="VelveVikServiceReference.IFTVelveVikService", CallbackContract=typeof(VelveVik.OutlookAddin.VelveVikServiceReference.IFTVelveVikServiceCallback), SessionMode=System.ServiceModel.SessionMode.Required)]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface IFTVelveVikService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/ShowMenagementPanel", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowMenagementPanelResponse")]
        void ShowMenagementPanel(string folderID, string storeID, int panel);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/ShowMenagementPanel", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowMenagementPanelResponse")]
        System.IAsyncResult BeginShowMenagementPanel(string folderID, string storeID, int panel, System.AsyncCallback callback, object asyncState);
        
        void EndShowMenagementPanel(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/RemoveReminders", ReplyAction="http://tempuri.org/IFTVelveVikService/RemoveRemindersResponse")]
        void RemoveReminders(string folderID, string storeID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/RemoveReminders", ReplyAction="http://tempuri.org/IFTVelveVikService/RemoveRemindersResponse")]
        System.IAsyncResult BeginRemoveReminders(string folderID, string storeID, System.AsyncCallback callback, object asyncState);
        
        void EndRemoveReminders(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/IsFolderReadOnly", ReplyAction="http://tempuri.org/IFTVelveVikService/IsFolderReadOnlyResponse")]
        bool IsFolderReadOnly(string folderID, string storeID, int value);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/IsFolderReadOnly", ReplyAction="http://tempuri.org/IFTVelveVikService/IsFolderReadOnlyResponse")]
        System.IAsyncResult BeginIsFolderReadOnly(string folderID, string storeID, int value, System.AsyncCallback callback, object asyncState);
        
        bool EndIsFolderReadOnly(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/UpdateFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/UpdateFolderResponse")]
        void UpdateFolder(string folderID, string storeID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/UpdateFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/UpdateFolderResponse")]
        System.IAsyncResult BeginUpdateFolder(string folderID, string storeID, System.AsyncCallback callback, object asyncState);
        
        void EndUpdateFolder(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/UpdateAll", ReplyAction="http://tempuri.org/IFTVelveVikService/UpdateAllResponse")]
        void UpdateAll();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/UpdateAll", ReplyAction="http://tempuri.org/IFTVelveVikService/UpdateAllResponse")]
        System.IAsyncResult BeginUpdateAll(System.AsyncCallback callback, object asyncState);
        
        void EndUpdateAll(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/ShowAddDocs", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowAddDocsResponse")]
        void ShowAddDocs(string folderID, string storeID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/ShowAddDocs", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowAddDocsResponse")]
        System.IAsyncResult BeginShowAddDocs(string folderID, string storeID, System.AsyncCallback callback, object asyncState);
        
        void EndShowAddDocs(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/GetFlag", ReplyAction="http://tempuri.org/IFTVelveVikService/GetFlagResponse")]
        bool GetFlag(string folderID, string storeID, int flag);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/GetFlag", ReplyAction="http://tempuri.org/IFTVelveVikService/GetFlagResponse")]
        System.IAsyncResult BeginGetFlag(string folderID, string storeID, int flag, System.AsyncCallback callback, object asyncState);
        
        bool EndGetFlag(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/OpenActionInConflictsFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenActionInConflictsFolderResponse")]
        System.Collections.Generic.List<VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData> OpenActionInConflictsFolder(string itemID, string storeID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/OpenActionInConflictsFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenActionInConflictsFolderResponse")]
        System.IAsyncResult BeginOpenActionInConflictsFolder(string itemID, string storeID, System.AsyncCallback callback, object asyncState);
        
        System.Collections.Generic.List<VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData> EndOpenActionInConflictsFolder(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/PickFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/PickFolderResponse")]
        VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData PickFolder();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/PickFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/PickFolderResponse")]
        System.IAsyncResult BeginPickFolder(System.AsyncCallback callback, object asyncState);
        
        VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData EndPickFolder(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/SaveClientCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/SaveClientCallbackResponse")]
        void SaveClientCallback();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/SaveClientCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/SaveClientCallbackResponse")]
        System.IAsyncResult BeginSaveClientCallback(System.AsyncCallback callback, object asyncState);
        
        void EndSaveClientCallback(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/SendReceiveStart", ReplyAction="http://tempuri.org/IFTVelveVikService/SendReceiveStartResponse")]
        void SendReceiveStart();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/SendReceiveStart", ReplyAction="http://tempuri.org/IFTVelveVikService/SendReceiveStartResponse")]
        System.IAsyncResult BeginSendReceiveStart(System.AsyncCallback callback, object asyncState);
        
        void EndSendReceiveStart(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/SendReceiveEnd", ReplyAction="http://tempuri.org/IFTVelveVikService/SendReceiveEndResponse")]
        void SendReceiveEnd();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/SendReceiveEnd", ReplyAction="http://tempuri.org/IFTVelveVikService/SendReceiveEndResponse")]
        System.IAsyncResult BeginSendReceiveEnd(System.AsyncCallback callback, object asyncState);
        
        void EndSendReceiveEnd(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/ShowAbout", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowAboutResponse")]
        void ShowAbout();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/ShowAbout", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowAboutResponse")]
        System.IAsyncResult BeginShowAbout(System.AsyncCallback callback, object asyncState);
        
        void EndShowAbout(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/Activate", ReplyAction="http://tempuri.org/IFTVelveVikService/ActivateResponse")]
        void Activate();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/Activate", ReplyAction="http://tempuri.org/IFTVelveVikService/ActivateResponse")]
        System.IAsyncResult BeginActivate(System.AsyncCallback callback, object asyncState);
        
        void EndActivate(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/BugReport", ReplyAction="http://tempuri.org/IFTVelveVikService/BugReportResponse")]
        void BugReport();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/BugReport", ReplyAction="http://tempuri.org/IFTVelveVikService/BugReportResponse")]
        System.IAsyncResult BeginBugReport(System.AsyncCallback callback, object asyncState);
        
        void EndBugReport(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/BringWindowToForeground", ReplyAction="http://tempuri.org/IFTVelveVikService/BringWindowToForegroundResponse")]
        void BringWindowToForeground(System.IntPtr hWnd);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/BringWindowToForeground", ReplyAction="http://tempuri.org/IFTVelveVikService/BringWindowToForegroundResponse")]
        System.IAsyncResult BeginBringWindowToForeground(System.IntPtr hWnd, System.AsyncCallback callback, object asyncState);
        
        void EndBringWindowToForeground(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/SendMailByAccount", ReplyAction="http://tempuri.org/IFTVelveVikService/SendMailByAccountResponse")]
        void SendMailByAccount(string ItemID, string StoreID, string AccountName);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/SendMailByAccount", ReplyAction="http://tempuri.org/IFTVelveVikService/SendMailByAccountResponse")]
        System.IAsyncResult BeginSendMailByAccount(string ItemID, string StoreID, string AccountName, System.AsyncCallback callback, object asyncState);
        
        void EndSendMailByAccount(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/ShowHelp", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowHelpResponse")]
        void ShowHelp();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/ShowHelp", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowHelpResponse")]
        System.IAsyncResult BeginShowHelp(System.AsyncCallback callback, object asyncState);
        
        void EndShowHelp(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/GetCategories", ReplyAction="http://tempuri.org/IFTVelveVikService/GetCategoriesResponse")]
        string GetCategories(string ItemType);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/GetCategories", ReplyAction="http://tempuri.org/IFTVelveVikService/GetCategoriesResponse")]
        System.IAsyncResult BeginGetCategories(string ItemType, System.AsyncCallback callback, object asyncState);
        
        string EndGetCategories(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlook", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlookResponse")]
        void OpenFolderInOutlook(string FolderID, string StoreID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlook", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlookResponse")]
        System.IAsyncResult BeginOpenFolderInOutlook(string FolderID, string StoreID, System.AsyncCallback callback, object asyncState);
        
        void EndOpenFolderInOutlook(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/GetProductActivation", ReplyAction="http://tempuri.org/IFTVelveVikService/GetProductActivationResponse")]
        VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData GetProductActivation();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/GetProductActivation", ReplyAction="http://tempuri.org/IFTVelveVikService/GetProductActivationResponse")]
        System.IAsyncResult BeginGetProductActivation(System.AsyncCallback callback, object asyncState);
        
        VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData EndGetProductActivation(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/GetUpdateable", ReplyAction="http://tempuri.org/IFTVelveVikService/GetUpdateableResponse")]
        bool GetUpdateable(string FolderID, string StoreID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/GetUpdateable", ReplyAction="http://tempuri.org/IFTVelveVikService/GetUpdateableResponse")]
        System.IAsyncResult BeginGetUpdateable(string FolderID, string StoreID, System.AsyncCallback callback, object asyncState);
        
        bool EndGetUpdateable(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/OpenLinksFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenLinksFolderResponse")]
        void OpenLinksFolder(string FolderID, string StoreID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/OpenLinksFolder", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenLinksFolderResponse")]
        System.IAsyncResult BeginOpenLinksFolder(string FolderID, string StoreID, System.AsyncCallback callback, object asyncState);
        
        void EndOpenLinksFolder(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/ShowUpdateReport", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowUpdateReportResponse")]
        void ShowUpdateReport(string FolderID, string StoreID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/ShowUpdateReport", ReplyAction="http://tempuri.org/IFTVelveVikService/ShowUpdateReportResponse")]
        System.IAsyncResult BeginShowUpdateReport(string FolderID, string StoreID, System.AsyncCallback callback, object asyncState);
        
        void EndShowUpdateReport(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersList", ReplyAction="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersListResponse")]
        void RefreshSensitiveFoldersList(System.Collections.Generic.Dictionary<string, string> FoldersList);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersList", ReplyAction="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersListResponse")]
        System.IAsyncResult BeginRefreshSensitiveFoldersList(System.Collections.Generic.Dictionary<string, string> FoldersList, System.AsyncCallback callback, object asyncState);
        
        void EndRefreshSensitiveFoldersList(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/MonitorSensitiveFolders", ReplyAction="http://tempuri.org/IFTVelveVikService/MonitorSensitiveFoldersResponse")]
        System.Collections.Generic.Dictionary<string, string> MonitorSensitiveFolders();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/MonitorSensitiveFolders", ReplyAction="http://tempuri.org/IFTVelveVikService/MonitorSensitiveFoldersResponse")]
        System.IAsyncResult BeginMonitorSensitiveFolders(System.AsyncCallback callback, object asyncState);
        
        System.Collections.Generic.Dictionary<string, string> EndMonitorSensitiveFolders(System.IAsyncResult result);
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface IFTVelveVikServiceCallback {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/PickFolderCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/PickFolderCallbackResponse")]
        VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData PickFolderCallback();
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/PickFolderCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/PickFolderCallbackResponse")]
        System.IAsyncResult BeginPickFolderCallback(System.AsyncCallback callback, object asyncState);
        
        VelveVik.OutlookAddin.VelveVikServiceReference.FTVelveVikServiceData EndPickFolderCallback(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/BringWindowToForegroundCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/BringWindowToForegroundCallbackResponse")]
        void BringWindowToForegroundCallback(System.IntPtr hWnd);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/BringWindowToForegroundCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/BringWindowToForegroundCallbackResponse")]
        System.IAsyncResult BeginBringWindowToForegroundCallback(System.IntPtr hWnd, System.AsyncCallback callback, object asyncState);
        
        void EndBringWindowToForegroundCallback(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/SendMailByAccountCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/SendMailByAccountCallbackResponse")]
        void SendMailByAccountCallback(string ItemID, string StoreID, string AccountName);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/SendMailByAccountCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/SendMailByAccountCallbackResponse")]
        System.IAsyncResult BeginSendMailByAccountCallback(string ItemID, string StoreID, string AccountName, System.AsyncCallback callback, object asyncState);
        
        void EndSendMailByAccountCallback(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/GetCategoriesCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/GetCategoriesCallbackResponse")]
        string GetCategoriesCallback(string ItemType);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/GetCategoriesCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/GetCategoriesCallbackResponse")]
        System.IAsyncResult BeginGetCategoriesCallback(string ItemType, System.AsyncCallback callback, object asyncState);
        
        string EndGetCategoriesCallback(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlookCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlookCallbackResponse")]
        void OpenFolderInOutlookCallback(string FolderID, string StoreID);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlookCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/OpenFolderInOutlookCallbackResponse")]
        System.IAsyncResult BeginOpenFolderInOutlookCallback(string FolderID, string StoreID, System.AsyncCallback callback, object asyncState);
        
        void EndOpenFolderInOutlookCallback(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersListCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersListCallbackResponse")]
        void RefreshSensitiveFoldersListCallback(System.Collections.Generic.Dictionary<string, string> FoldersList);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersListCallback", ReplyAction="http://tempuri.org/IFTVelveVikService/RefreshSensitiveFoldersListCallbackResponse")]
        System.IAsyncResult BeginRefreshSensitiveFoldersListCallback(System.Collections.Generic.Dictionary<string, string> FoldersList, System.AsyncCallback callback, object asyncState);
        
        void EndRefreshSensitiveFoldersListCallback(System.IAsyncResult result);
    }
}
