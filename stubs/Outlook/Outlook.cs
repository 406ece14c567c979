// Stands in for Outlook's object model (Microsoft.Office.Interop.Outlook), which can't be had here:
// only the members the add-in 006 and the host example call. The Application logs on to the profile
// of the Redemption stand-in (REDEMPTION_* settings), so folders and items have the EntryIDs and
// StoreIDs that VelveVik.exe sees. The folder picker and the categories dialog are plain lists.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Redemption;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olContactItem = 2 }

    public delegate void SyncObjectEvents_SyncStartEventHandler();

    public delegate void SyncObjectEvents_SyncEndEventHandler();

    public class Application
    {
        readonly NameSpace session = new NameSpace();
        Explorer explorer;

        public NameSpace Session => session;

        public Explorer ActiveExplorer() => explorer ?? (explorer = new Explorer { CurrentFolder = new MAPIFolder(session.Rdo.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)) });

        // A new, unsaved item; contacts are the only kind asked for.
        public object CreateItem(OlItemType ItemType) => new ContactItem(session);
    }

    public class NameSpace
    {
        internal readonly RDOSession Rdo = new RDOSession();

        internal NameSpace() { Rdo.Logon(); }

        // The store's IPM root and the folders below it, each before its subfolders.
        internal IEnumerable<RDOFolder> All() => Tree(Rdo.Stores.DefaultStore.IPMRootFolder);

        static IEnumerable<RDOFolder> Tree(RDOFolder folder) => new[] { folder }.Concat(folder.Folders.Cast<RDOFolder>().SelectMany(Tree));

        public Folders Folders => new Folders(() => new[] { Rdo.Stores.DefaultStore.IPMRootFolder });

        public SyncObjects SyncObjects { get; } = new SyncObjects();

        public Accounts Accounts => new Accounts(Rdo);

        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null) => new MAPIFolder(Rdo.GetFolderFromID(EntryIDFolder, EntryIDStore));

        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null) => new MailItem(Rdo.GetMessageFromID(EntryIDItem, EntryIDStore));

        // Nothing when the user cancels.
        public MAPIFolder PickFolder()
        {
            List<RDOFolder> folders = All().ToList();
            List<string> chosen = ListDialog.Choose("Select Folder", folders.Select(f => f.FolderPath), false);
            return chosen == null ? null : new MAPIFolder(folders.First(f => f.FolderPath == chosen[0]));
        }
    }

    public class Explorer
    {
        public MAPIFolder CurrentFolder { get; set; }
        public CommandBars CommandBars { get; } = new CommandBars();
    }

    public class MAPIFolder
    {
        internal readonly RDOFolder Rdo;
        internal MAPIFolder(RDOFolder folder) { Rdo = folder; }

        public string EntryID => Rdo.EntryID;
        public string StoreID => Rdo.StoreID;
        public string Name => Rdo.Name;
        public string FolderPath => Rdo.FolderPath;
        public Folders Folders => new Folders(() => Rdo.Folders.Cast<RDOFolder>());
    }

    public class Folders : IEnumerable
    {
        readonly Func<IEnumerable<RDOFolder>> all;
        internal Folders(Func<IEnumerable<RDOFolder>> folders) { all = folders; }

        // 1-based index or name; an unknown name throws, as in Outlook.
        public MAPIFolder this[object Index] => new MAPIFolder(Index is string name
            ? all().FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("The folder \"" + name + "\" does not exist.")
            : all().ElementAt(Convert.ToInt32(Index) - 1));

        public IEnumerator GetEnumerator() => all().Select(f => new MAPIFolder(f)).GetEnumerator();
    }

    // One send/receive group, "All Accounts".
    public class SyncObjects : IEnumerable
    {
        readonly SyncObject all = new SyncObject { Name = "All Accounts" };
        public int Count => 1;
        public SyncObject this[object Index] => all;
        public IEnumerator GetEnumerator() { yield return all; }
    }

    public class SyncObject
    {
        public string Name { get; internal set; }
        public event SyncObjectEvents_SyncStartEventHandler SyncStart;
        public event SyncObjectEvents_SyncEndEventHandler SyncEnd;

        // The Redemption stand-in delivers mail when it is sent and files it in the Inbox when the
        // Inbox is read, so send/receive only marks its start and its end.
        public void Start()
        {
            SyncStart?.Invoke();
            SyncEnd?.Invoke();
        }
    }

    public class Accounts
    {
        readonly RDOSession rdo;
        internal Accounts(RDOSession session) { rdo = session; }

        // 1-based index or the account's name.
        public Account this[object Index] => new Account(Index is string name
            ? rdo.Accounts.Cast<RDOAccount>().FirstOrDefault(a => string.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("No account is named \"" + name + "\".")
            : rdo.Accounts[Index]);
    }

    public class Account
    {
        internal readonly RDOAccount Rdo;
        internal Account(RDOAccount account) { Rdo = account; }
        public string DisplayName => Rdo.Name;
    }

    public class MailItem
    {
        readonly RDOMail rdo;
        internal MailItem(RDOMail mail) { rdo = mail; }

        public bool Sent => rdo.Sent;

        // The profile has one account, so every account sends alike.
        public Account SendUsingAccount { get; set; }

        public void Send() => rdo.Send();
    }

    public class ContactItem
    {
        readonly NameSpace session;
        internal ContactItem(NameSpace ns) { session = ns; }

        public string Categories { get; set; } = "";

        // Lists the categories the store's items carry; the chosen ones become the item's.
        public void ShowCategoriesDialog()
        {
            IEnumerable<string> all = session.All().SelectMany(f => f.Items.Cast<RDOMail>())
                .SelectMany(m => (m.Categories ?? "").Split(',', ';')).Select(c => c.Trim()).Where(c => c.Length > 0)
                .Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(c => c);
            List<string> chosen = ListDialog.Choose("Color Categories", all, true);
            if (chosen != null) Categories = string.Join(", ", chosen);
        }
    }

    // A plain list with OK and Cancel; Choose gives the selected entries, or Nothing on cancel.
    internal class ListDialog : Form
    {
        internal static List<string> Choose(string title, IEnumerable<string> entries, bool many)
        {
            var list = new ListBox { Dock = DockStyle.Fill, SelectionMode = many ? SelectionMode.MultiExtended : SelectionMode.One, IntegralHeight = false };
            list.Items.AddRange(entries.Cast<object>().ToArray());
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, AutoSize = true };
            buttons.Controls.AddRange(new Control[] { cancel, ok });
            using (var dialog = new ListDialog { Text = title, AcceptButton = ok, CancelButton = cancel, StartPosition = FormStartPosition.CenterScreen })
            {
                dialog.Controls.Add(list);
                dialog.Controls.Add(buttons);
                if (dialog.ShowDialog() != DialogResult.OK || list.SelectedItems.Count == 0 && !many) return null;
                return list.SelectedItems.Cast<string>().ToList();
            }
        }
    }
}
