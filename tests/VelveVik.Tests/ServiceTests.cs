/*
 * Tests FTVelveVikService first as a plain object, where each operation raises an event and
 * returns a default when no handler is attached. Then it serves the object over a NetTcp host and
 * calls it with the add-in's generated client contract. There, PickFolder travels from the client
 * through the service to AddinCallback and back, and GetProductActivation reaches a host-side
 * handler, so both contracts must agree on names and data.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using VelveVik.ServiceLibrary;
using Xunit;
using Client = VelveVik.OutlookAddin.VelveVikServiceReference;

namespace VelveVik.Tests
{
    public class ServiceTests
    {
        [Fact]
        public void OperationRaisesItsEventAndUnhandledOperationGivesDefault()
        {
            var service = new FTVelveVikService();
            // No handlers are attached yet, so the defaults come back: false and null.
            Assert.False(service.GetFlag("F", "S", 6));
            Assert.Null(service.GetProductActivation());
            string got = null;
            // The handler receives the call's three arguments unchanged.
            service.OnShowMenagementPanel += (f, s, p) => got = f + "|" + s + "|" + p;
            service.ShowMenagementPanel("F", "S", 2);
            Assert.Equal("F|S|2", got);
        }

        /// <summary>
        /// Client side of the duplex contract: only the synchronous folder pick returns data, every
        /// Begin form throws, and the rest do nothing or return empty text.
        /// </summary>
        class AddinCallback : Client.IFTVelveVikServiceCallback
        {
            public Client.FTVelveVikServiceData PickFolderCallback() => new Client.FTVelveVikServiceData { EntryID = "E1", StoreID = "S1" };
            public IAsyncResult BeginPickFolderCallback(AsyncCallback c, object s) => throw new NotSupportedException();
            public Client.FTVelveVikServiceData EndPickFolderCallback(IAsyncResult r) => throw new NotSupportedException();
            public void BringWindowToForegroundCallback(IntPtr hWnd) { }
            public IAsyncResult BeginBringWindowToForegroundCallback(IntPtr h, AsyncCallback c, object s) => throw new NotSupportedException();
            public void EndBringWindowToForegroundCallback(IAsyncResult r) { }
            public void SendMailByAccountCallback(string i, string s, string a) { }
            public IAsyncResult BeginSendMailByAccountCallback(string i, string s, string a, AsyncCallback c, object o) => throw new NotSupportedException();
            public void EndSendMailByAccountCallback(IAsyncResult r) { }
            public string GetCategoriesCallback(string t) => "";
            public IAsyncResult BeginGetCategoriesCallback(string t, AsyncCallback c, object s) => throw new NotSupportedException();
            public string EndGetCategoriesCallback(IAsyncResult r) => "";
            public void OpenFolderInOutlookCallback(string f, string s) { }
            public IAsyncResult BeginOpenFolderInOutlookCallback(string f, string s, AsyncCallback c, object o) => throw new NotSupportedException();
            public void EndOpenFolderInOutlookCallback(IAsyncResult r) { }
            public void RefreshSensitiveFoldersListCallback(System.Collections.Generic.Dictionary<string, string> l) { }
            public IAsyncResult BeginRefreshSensitiveFoldersListCallback(System.Collections.Generic.Dictionary<string, string> l, AsyncCallback c, object s) => throw new NotSupportedException();
            public void EndRefreshSensitiveFoldersListCallback(IAsyncResult r) { }
        }

        [Fact]
        public void AddinContractMeetsServiceOverNetTcpWithCallback()
        {
            // Port 0 lets the system pick a free port; it is released at once so the host can take
            // it.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            string address = "net.tcp://127.0.0.1:" + port + "/VelveVikService";

            var service = new FTVelveVikService();
            service.OnGetProductActivation += () => new FTVelveVikServiceData { ProductActivation = FTVelveVikServiceData.ActivationState.TrialExpired };
            // The host wraps this one instance, so the handler attached above serves every call.
            var host = new ServiceHost(service);
            // Security is off on both bindings, so no credentials are exchanged.
            host.AddServiceEndpoint(typeof(IFTVelveVikService), new NetTcpBinding(SecurityMode.None), address);
            host.Open();
            try
            {
                // The InstanceContext carries the callback object the service calls back into.
                var factory = new DuplexChannelFactory<Client.IFTVelveVikService>(new InstanceContext(new AddinCallback()),
                    new NetTcpBinding(SecurityMode.None), new EndpointAddress(address));
                var channel = factory.CreateChannel();
                // E1 and S1 come from AddinCallback, so they show the service called back to the
                // client during this call.
                Client.FTVelveVikServiceData picked = channel.PickFolder();
                Assert.Equal("E1", picked.EntryID);
                Assert.Equal("S1", picked.StoreID);
                Assert.Equal(Client.FTVelveVikServiceData.ActivationState.TrialExpired, channel.GetProductActivation().ProductActivation);
                ((ICommunicationObject)channel).Abort();
                factory.Abort();
            }
            finally
            {
                host.Abort();
            }
        }
    }
}
