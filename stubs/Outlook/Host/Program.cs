// Host example: stands in for Outlook loading the add-in 006. It creates the add-in by its ProgId,
// connects it with the stand-in Application, selects the folder given in the explorer, clicks the
// add-in's command (by its Tag or Caption) or starts send/receive, and disconnects the add-in once
// the command is done.
//   mono OutlookHost.exe <command> [folder path, e.g. "\\Personal Folders\Inbox"]
//   mono OutlookHost.exe sendreceive
using System;
using System.Diagnostics;
using System.Linq;
using Extensibility;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using Microsoft.VisualBasic;

static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        if (args.Length == 0)
        {
            Console.WriteLine("usage: OutlookHost.exe <command tag or caption | sendreceive> [folder path]");
            return 2;
        }
        Trace.Listeners.Add(new ConsoleTraceListener(true));
        var outlook = new Application();
        var addin = (IDTExtensibility2)Interaction.CreateObject("VelveVik.OutlookAddin.Connect");
        Array custom = new object[0];
        addin.OnConnection(outlook, ext_ConnectMode.ext_cm_Startup, null, ref custom);
        addin.OnStartupComplete(ref custom);
        try
        {
            Explorer explorer = outlook.ActiveExplorer();
            if (args.Length > 1)
            {
                Folders folders = outlook.Session.Folders;
                foreach (string name in args[1].Split(new[] { '\\', '/' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    explorer.CurrentFolder = folders[name];
                    folders = explorer.CurrentFolder.Folders;
                }
            }
            if (args[0].Equals("sendreceive", StringComparison.OrdinalIgnoreCase))
            {
                foreach (SyncObject sync in outlook.Session.SyncObjects)
                    sync.Start();
                return 0;
            }
            CommandBarButton button = explorer.CommandBars.Cast<CommandBar>().SelectMany(bar => bar.Controls.Cast<CommandBarButton>())
                .FirstOrDefault(b => args[0].Equals(b.Tag, StringComparison.OrdinalIgnoreCase) || args[0].Equals(b.Caption, StringComparison.OrdinalIgnoreCase));
            if (button == null)
            {
                Console.WriteLine("No command \"" + args[0] + "\"; the add-in's commands: " +
                    string.Join(", ", explorer.CommandBars.Cast<CommandBar>().SelectMany(bar => bar.Controls.Cast<CommandBarButton>()).Select(b => b.Tag)));
                return 1;
            }
            // Returns when the add-in's call is done; a panel's call stays open until the panel is closed.
            button.Execute();
            return 0;
        }
        finally
        {
            addin.OnBeginShutdown(ref custom);
            addin.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
        }
    }
}
