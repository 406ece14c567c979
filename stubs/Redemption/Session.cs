// Stands in for Redemption, the Outlook/MAPI COM library that VelveVik.Library reaches the mail store
// through; it cannot be had here. Only the members the library calls exist. A profile's store is a
// folder of plain XML files, and mail between the profiles of this machine goes through a shared
// post-office folder (see README.md for the settings).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace Redemption
{
    public class RDOSession
    {
        internal MsgStore St;

        /// <summary>
        /// Only ProfileName is used in this stub; Password, ShowDialog, NewSession,
        /// ParentWindowHandle and NoMail are ignored, whereas Redemption passes them on to the MAPI
        /// logon.
        /// </summary>
        public void Logon(object ProfileName = null, object Password = null, object ShowDialog = null, object NewSession = null, object ParentWindowHandle = null, object NoMail = null)
        {
            St = MsgStore.Open(ProfileName as string);
            // The store's notifications of other processes' work reach the session on its own thread.
            if (SynchronizationContext.Current != null) St.Context = SynchronizationContext.Current;
        }

        public RDOFolder GetDefaultFolder(rdoDefaultFolders FolderType) => St.Default((int)FolderType);
        /// <summary>
        /// EntryIDStore and Flags are ignored here and in GetMessageFromID, and only the profile's
        /// one store is searched; Redemption opens the folder or message in the store that the
        /// store ID names.
        /// </summary>
        public RDOFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null, object Flags = null) => St.Folder(EntryIDFolder);
        public RDOMail GetMessageFromID(string EntryIDMessage, object EntryIDStore = null, object Flags = null) => St.Message(EntryIDMessage);
        public RDOAccounts Accounts => new RDOAccounts(St);
        public RDOAddressBook AddressBook => new RDOAddressBook(St);
        public RDOAddressEntry CurrentUser => new RDOAddressEntry(St.UserName, St.Address);
        /// <summary>
        /// A fixed string in this stub; Redemption reports the version of the Outlook installed on
        /// the machine.
        /// </summary>
        public string OutlookVersion => "12.0.0.4518";
        public string ProfileName => St.Profile;
        public RDOStores Stores => new RDOStores(St);
    }

    public class RDOStores : IEnumerable
    {
        readonly MsgStore St;
        internal RDOStores(MsgStore st) { St = st; }
        public RDOStore DefaultStore => new RDOStore(St);
        /// <summary>
        /// Flags is ignored, and only the default store's ID is found, because this stub's profile
        /// holds a single store; Redemption opens any store of the profile.
        /// </summary>
        public RDOStore GetStoreFromID(string StoreID, object Flags = null) => StoreID == St.StoreID ? DefaultStore : throw MsgStore.NotFound();
        // Object, as the caller assigns the result to an RDOFolder variable.
        public object this[object Index] =>
            (Index is string s ? string.Equals(s, St.Name, StringComparison.OrdinalIgnoreCase) : Convert.ToInt32(Index) == 1) ? DefaultStore : throw MsgStore.NotFound();
        /// <summary>
        /// Yields the default store alone, where Redemption enumerates every store of the profile.
        /// </summary>
        public IEnumerator GetEnumerator() { yield return DefaultStore; }
    }

    public class RDOStore
    {
        readonly MsgStore St;
        internal RDOStore(MsgStore st) { St = st; }
        public RDOFolder GetDefaultFolder(rdoDefaultFolders FolderType) => St.Default((int)FolderType);
        public RDOFolder GetFolderFromID(string EntryID, object Flags = null) => St.Folder(EntryID);
        public RDOMail GetMessageFromID(string EntryID, object Flags = null) => St.Message(EntryID);
        public RDOFolder IPMRootFolder => St.Default("ipm");
        public RDOFolder RootFolder => St.Default("root");
        public string EntryID => St.StoreID;
        public string StoreID => St.StoreID;
    }

    // The profile has one account, made from the settings.
    public class RDOAccounts : IEnumerable
    {
        readonly MsgStore St;
        internal RDOAccounts(MsgStore st) { St = st; }
        /// <summary>
        /// Always one in this stub, whatever the settings; Redemption counts the accounts
        /// configured in the profile.
        /// </summary>
        public int Count => 1;
        public RDOAccount this[object Index] => Convert.ToInt32(Index) == 1 ? new RDOAccount(St) : throw new IndexOutOfRangeException();
        /// <summary>
        /// Shows a message box naming the configured account in this stub and ignores both
        /// arguments, where Redemption opens Outlook's new-account wizard.
        /// </summary>
        public void DisplayNewAccountWizard(object ParentWnd = null, object AccountCategory = null) =>
            System.Windows.Forms.MessageBox.Show("The account of profile \"" + St.Profile + "\" is " + St.Address +
                ".\nIt is set by REDEMPTION_USER_NAME and REDEMPTION_USER_ADDRESS.", "Accounts");
        public IEnumerator GetEnumerator() { yield return new RDOAccount(St); }
    }

    public class RDOAccount
    {
        readonly MsgStore St;
        internal RDOAccount(MsgStore st) { St = st; }
        public string Name => St.Address;
        /// <summary>
        /// Always 0 in this stub, whatever the account; Redemption reports the account's actual
        /// type.
        /// </summary>
        public rdoAccountType AccountType => 0;
        /// <summary>
        /// Always empty in this stub; Redemption gives the send stamp stored with the account.
        /// </summary>
        public string SendStamp => "";
        public string SMTPAddress => St.Address;
        public string UserName => St.UserName;
    }

    public class RDOAddressEntry
    {
        internal RDOAddressEntry(string name, string address) { Name = name; Address = address; }
        public string Address { get; }
        public string Name { get; }
        public string SMTPAddress => Address;
        /// <summary>
        /// Always "SMTP" in this stub; Redemption gives the entry's own address type, such as "EX"
        /// for an Exchange user.
        /// </summary>
        public string Type => "SMTP";
    }

    public class RDOAddressEntries : IEnumerable
    {
        readonly List<RDOAddressEntry> list;
        internal RDOAddressEntries(List<RDOAddressEntry> l) { list = l; }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    // Reads and writes a property set as <root><p name="..." type="...">value</p>...</root>.
    internal static class Disk
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        internal static Dictionary<string, object> Read(string file, List<XElement> rest = null)
        {
            XElement x;
            using (var r = XmlReader.Create(file, new XmlReaderSettings { CheckCharacters = false })) x = XElement.Load(r);
            var p = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var e in x.Elements("p"))
            {
                string s = e.Value;
                switch ((string)e.Attribute("type"))
                {
                    case "int": p[(string)e.Attribute("name")] = int.Parse(s, Inv); break;
                    case "bool": p[(string)e.Attribute("name")] = bool.Parse(s); break;
                    case "double": p[(string)e.Attribute("name")] = double.Parse(s, Inv); break;
                    case "date": p[(string)e.Attribute("name")] = DateTime.Parse(s, Inv, DateTimeStyles.RoundtripKind); break;
                    default: p[(string)e.Attribute("name")] = s; break;
                }
            }
            rest?.AddRange(x.Elements().Where(e => e.Name != "p"));
            return p;
        }

        internal static void Write(string file, string root, IDictionary<string, object> p, IEnumerable<XElement> rest = null)
        {
            var x = new XElement(root, p.Where(kv => kv.Value != null).Select(kv => Prop(kv.Key, kv.Value)), rest);
            string tmp = file + ".part";
            using (var w = XmlWriter.Create(tmp, new XmlWriterSettings { Indent = true, NewLineHandling = NewLineHandling.Entitize, CheckCharacters = false })) x.Save(w);
            if (File.Exists(file)) File.Replace(tmp, file, null); else File.Move(tmp, file);
            Interlocked.Increment(ref MsgStore.Generation);
        }

        static XElement Prop(string k, object v)
        {
            string t = v is bool ? "bool" : v is DateTime ? "date" : v is double || v is float || v is decimal ? "double"
                : v is int || v is short || v is long || v is byte || v is Enum ? "int" : null;
            string s = v is DateTime d ? d.ToString("o", Inv) : t == "int" ? Convert.ToInt32(v).ToString(Inv) : Convert.ToString(v, Inv);
            return new XElement("p", new XAttribute("name", k), t == null ? null : new XAttribute("type", t), s);
        }
    }

    // MAPI property tags: the high word names the property, the low word its type. Known tags map to
    // the names the item properties are stored under; names asked of GetIDsFromNames get ids from &HC000.
    internal static class Tags
    {
        static readonly Dictionary<int, string> Known = new Dictionary<int, string>
        {
            [0x0037] = "Subject", [0x0039] = "SentOn", [0x0076] = "ReceivedByEmailAddress", [0x0C1F] = "SenderEmailAddress",
            [0x0E03] = "CC", [0x0E04] = "To", [0x0E06] = "ReceivedTime", [0x10F4] = "Hidden", [0x3008] = "LastModificationTime",
            [0x3A06] = "FirstName", [0x3A11] = "LastName", [0x3A16] = "CompanyName", [0x3A51] = "WebPage",
            [0x3A2E] = "AssistantTelephoneNumber", [0x3A08] = "BusinessTelephoneNumber", [0x3A1B] = "Business2TelephoneNumber",
            [0x3A24] = "BusinessFaxNumber", [0x3A02] = "CallbackTelephoneNumber", [0x3A1E] = "CarTelephoneNumber",
            [0x3A57] = "CompanyMainTelephoneNumber", [0x3A09] = "HomeTelephoneNumber", [0x3A2F] = "Home2TelephoneNumber",
            [0x3A25] = "HomeFaxNumber", [0x3A2D] = "ISDNNumber", [0x3A1C] = "MobileTelephoneNumber",
            [0x3A1F] = "OtherTelephoneNumber", [0x3A23] = "OtherFaxNumber", [0x3A21] = "PagerNumber",
            [0x3A1A] = "PrimaryTelephoneNumber", [0x3A1D] = "RadioTelephoneNumber", [0x3A2C] = "TelexNumber",
            [0x3A4B] = "TTYTDDTelephoneNumber",
            // named properties of the appointment, address, task and journal sets
            [0x820D] = "Start", [0x820E] = "End", [0x8213] = "Duration", [0x8236] = "ClipEnd",
            [0x8083] = "Email1Address", [0x8093] = "Email2Address", [0x80A3] = "Email3Address", [0x80A4] = "Email3Address",
            [0x8101] = "Status", [0x8104] = "StartDate", [0x8105] = "DueDate",
            [0x8700] = "Type", [0x8706] = "Start", [0x8707] = "Duration",
        };
        static readonly List<string> Names = new List<string>();

        internal static int Id(object id)
        {
            if (!(id is string s)) return (Convert.ToInt32(id) & 0xFFFF) << 16;
            lock (Names)
            {
                int i = Names.FindIndex(n => string.Equals(n, s, StringComparison.OrdinalIgnoreCase));
                if (i < 0) { Names.Add(s); i = Names.Count - 1; }
                return (0xC000 + i) << 16;
            }
        }

        internal static string Key(int tag)
        {
            int id = (int)((uint)tag >> 16);
            lock (Names)
                if (id >= 0xC000 && id - 0xC000 < Names.Count)
                    return Names[id - 0xC000].Equals("Keywords", StringComparison.OrdinalIgnoreCase) ? "Categories" : Names[id - 0xC000];
            return Known.TryGetValue(id, out var k) ? k : "0x" + id.ToString("X4");
        }

        // A missing PT_LONG or PT_BOOLEAN reads as 0 or False; anything else missing reads as Nothing.
        internal static object Value(IProps o, int tag) => o.Get(Key(tag)) ?? ((tag & 0xFFFF) == 3 ? 0 : (tag & 0xFFFF) == 0xB ? (object)false : null);

        internal static object Coerce(int tag, object v)
        {
            switch (tag & 0xFFFF)
            {
                case 0x03: return Convert.ToInt32(v);
                case 0x0B: return Convert.ToBoolean(v);
                case 0x40: return Utc(Convert.ToDateTime(v));
                case 0x1E: case 0x1F: return Convert.ToString(v, CultureInfo.InvariantCulture);
                default: return v;
            }
        }

        // MAPI times are UTC; a time without a kind is taken as UTC.
        internal static DateTime Utc(DateTime d) => d.Kind == DateTimeKind.Local ? d.ToUniversalTime() : DateTime.SpecifyKind(d, DateTimeKind.Utc);
    }

    internal interface IProps
    {
        Dictionary<string, object> P { get; }
        object Get(string key);
        void Save();
    }

    // One profile's store on disk: store.xml (StoreID, default folders), one directory per folder with
    // its folder.xml, one <EntryID>.xml per item. Items and folders are indexed by EntryID in memory.
    // Every process of the profile works on the same files, as MAPI's clients share one store: what
    // this process does not know yet is looked up in the files, and a folder that another process
    // makes is announced through FolderAdd.
    internal sealed class MsgStore
    {
        internal static int Generation;
        internal static event Action<string, RDOFolder> FolderAdded;
        static readonly Dictionary<string, MsgStore> Opened = new Dictionary<string, MsgStore>();
        static long last;

        internal readonly string Root, Profile, UserName, Address, PostOffice;
        internal readonly string StoreID, Name;
        readonly Dictionary<string, string> defaults = new Dictionary<string, string>();
        readonly Dictionary<string, string> dirs = new Dictionary<string, string>();
        readonly Dictionary<string, Dictionary<string, object>> metas = new Dictionary<string, Dictionary<string, object>>();
        readonly Dictionary<string, string> items = new Dictionary<string, string>();
        readonly FileSystemWatcher watcher;
        internal SynchronizationContext Context;

        static string Env(string name, string fallback)
        {
            string v = Environment.GetEnvironmentVariable(name);
            return string.IsNullOrEmpty(v) ? fallback : v;
        }

        internal static MsgStore Open(string profile)
        {
            if (string.IsNullOrEmpty(profile)) profile = Env("REDEMPTION_PROFILE", "Outlook");
            string home = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
            string root = Path.GetFullPath(Env("REDEMPTION_STORE", Path.Combine(home, ".redemption", profile)));
            MsgStore s;
            lock (Opened)
                if (!Opened.TryGetValue(root, out s)) Opened[root] = s = new MsgStore(root, profile);
            s.Register();
            s.Collect();
            return s;
        }

        MsgStore(string root, string profile)
        {
            Root = root;
            Profile = profile;
            UserName = Env("REDEMPTION_USER_NAME", Environment.UserName);
            Address = Env("REDEMPTION_USER_ADDRESS", Environment.UserName + "@localhost");
            PostOffice = Env("REDEMPTION_POSTOFFICE", Path.Combine(Path.GetTempPath(), "redemption-postoffice"));
            string file = Path.Combine(root, "store.xml");
            if (!File.Exists(file)) Create(file);
            var p = Disk.Read(file);
            StoreID = (string)p["StoreID"];
            Name = (string)p["Name"];
            foreach (var kv in p.Where(kv => kv.Key.StartsWith("Default.")))
                defaults[kv.Key.Substring(8)] = (string)kv.Value;
            foreach (var f in Directory.GetFiles(root, "folder.xml", SearchOption.AllDirectories))
            {
                var meta = Disk.Read(f);
                string id = (string)meta["EntryID"], dir = Path.GetDirectoryName(f);
                dirs[id] = dir;
                metas[id] = meta;
                foreach (var m in MessageFiles(dir)) items[Path.GetFileNameWithoutExtension(m)] = id;
            }
            // A folder.xml is written as folder.xml.part and then renamed.
            watcher = new FileSystemWatcher(root, "folder.xml*") { IncludeSubdirectories = true };
            watcher.Created += (o, e) => Appeared(e.FullPath);
            watcher.Renamed += (o, e) => Appeared(e.FullPath);
            watcher.EnableRaisingEvents = true;
        }

        // A folder.xml in a directory this process does not know: another process made the folder.
        void Appeared(string file)
        {
            if (Path.GetFileName(file) != "folder.xml") return;
            string dir = Path.GetDirectoryName(file), id, parentId;
            lock (this)
            {
                if (dirs.ContainsValue(dir)) return;
                try { id = IdOfDir(dir); parentId = IdOfDir(Path.GetDirectoryName(dir)); }
                catch (IOException) { return; }
            }
            if (id != null && parentId != null) RaiseFolderAdded(parentId, new RDOFolder(this, id));
        }

        // The folder kept in a directory of the store, read from its folder.xml when this process
        // does not know it yet; null for a directory that holds no folder.
        string IdOfDir(string dir)
        {
            lock (this)
            {
                string id = dirs.FirstOrDefault(kv => kv.Value == dir).Key;
                if (id != null || !File.Exists(Path.Combine(dir, "folder.xml"))) return id;
                var meta = Disk.Read(Path.Combine(dir, "folder.xml"));
                id = (string)meta["EntryID"];
                dirs[id] = dir;
                if (!metas.ContainsKey(id)) metas[id] = meta;
                return id;
            }
        }

        void Create(string file)
        {
            Directory.CreateDirectory(Root);
            const string name = "Personal Folders";
            var p = new Dictionary<string, object> { ["StoreID"] = NewId(), ["Name"] = name };
            p["Default.root"] = NewFolder(Root, "Root", 0);
            string ipm = Path.Combine(Root, name);
            p["Default.ipm"] = NewFolder(ipm, name, 0);
            foreach (var (type, folder, kind) in new[] { (6, "Inbox", 0), (4, "Outbox", 0), (5, "Sent Items", 0), (3, "Deleted Items", 0),
                (16, "Drafts", 0), (9, "Calendar", 1), (10, "Contacts", 2), (13, "Tasks", 3), (11, "Journal", 4), (12, "Notes", 5) })
                p["Default." + type] = NewFolder(Path.Combine(ipm, folder), folder, kind);
            Disk.Write(file, "store", p);
        }

        internal static string NewId() => (Guid.NewGuid().ToString("N") + Guid.NewGuid().ToString("N")).Substring(0, 48).ToUpperInvariant();

        // Strictly increasing UTC times, so items keep the order they were made in.
        internal static DateTime Stamp()
        {
            lock (Opened)
            {
                last = Math.Max(DateTime.UtcNow.Ticks, last + 1);
                return new DateTime(last, DateTimeKind.Utc);
            }
        }

        internal static COMException NotFound() => new COMException("The object could not be found.", unchecked((int)0x8004010F));

        internal static string ClassOf(int itemType) =>
            itemType >= 0 && itemType < 8 ? new[] { "IPM.Note", "IPM.Appointment", "IPM.Contact", "IPM.Task", "IPM.Activity", "IPM.StickyNote", "IPM.Post", "IPM.DistList" }[itemType] : "IPM.Note";

        internal static IEnumerable<string> MessageFiles(string dir) =>
            Directory.GetFiles(dir, "*.xml").Where(f => Path.GetFileName(f) != "folder.xml" && Path.GetFileName(f) != "store.xml");

        // --- folders

        string NewFolder(string dir, string name, int itemType)
        {
            Directory.CreateDirectory(dir);
            string id = NewId();
            var meta = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
                { ["EntryID"] = id, ["Name"] = name, ["DefaultItemType"] = itemType, ["CreationTime"] = Stamp() };
            Disk.Write(Path.Combine(dir, "folder.xml"), "folder", meta);
            dirs[id] = dir;
            metas[id] = meta;
            return id;
        }

        static string UniqueDir(string parent, string name)
        {
            string b = Path.Combine(parent, name.Replace("/", "%2F")), d = b;
            for (int i = 2; Directory.Exists(d); i++) d = b + " (" + i + ")";
            return d;
        }

        internal string DefaultId(string key) => defaults.TryGetValue(key, out var id) ? id : throw NotFound();
        internal RDOFolder Default(object key) => new RDOFolder(this, DefaultId(key.ToString()));

        internal RDOFolder Folder(string id)
        {
            lock (this)
            {
                if (id != null && !dirs.ContainsKey(id))
                    foreach (var f in Directory.GetFiles(Root, "folder.xml", SearchOption.AllDirectories)) IdOfDir(Path.GetDirectoryName(f));
                if (id == null || !dirs.ContainsKey(id)) throw NotFound();
            }
            return new RDOFolder(this, id);
        }

        internal string DirOf(string id) { lock (this) return dirs[id]; }
        internal Dictionary<string, object> Meta(string id) { lock (this) return metas[id]; }
        internal void SaveMeta(string id) => Disk.Write(Path.Combine(DirOf(id), "folder.xml"), "folder", Meta(id));

        internal RDOFolder ParentOf(string id)
        {
            lock (this)
            {
                string pid = id == defaults["root"] ? null : IdOfDir(Path.GetDirectoryName(dirs[id]));
                return pid == null ? null : new RDOFolder(this, pid);
            }
        }

        // As they are on disk, with the folders other processes made.
        internal List<RDOFolder> Children(string id)
        {
            lock (this)
                return Directory.GetDirectories(dirs[id]).Select(IdOfDir).Where(c => c != null)
                    .OrderBy(c => (DateTime)metas[c]["CreationTime"]).Select(c => new RDOFolder(this, c)).ToList();
        }

        internal RDOFolder AddFolder(string parentId, string name, int itemType)
        {
            RDOFolder f;
            lock (this)
            {
                CheckFree(parentId, name);
                f = new RDOFolder(this, NewFolder(UniqueDir(DirOf(parentId), name), name, itemType));
            }
            RaiseFolderAdded(parentId, f);
            return f;
        }

        internal void MoveFolder(string id, string destId)
        {
            lock (this)
            {
                string dest = DirOf(destId), old = DirOf(id);
                if (dest == old || dest.StartsWith(old + Path.DirectorySeparatorChar)) throw new COMException("A folder cannot be moved into itself.");
                CheckFree(destId, (string)metas[id]["Name"]);
                Relocate(id, UniqueDir(dest, (string)metas[id]["Name"]));
            }
            RaiseFolderAdded(destId, new RDOFolder(this, id));
        }

        void CheckFree(string parentId, string name)
        {
            if (Children(parentId).Any(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)))
                throw new COMException("A folder named \"" + name + "\" already exists.", unchecked((int)0x80040604));
        }

        internal void Rename(string id, string name)
        {
            lock (this)
            {
                metas[id]["Name"] = name;
                SaveMeta(id);
                if (id != defaults["root"]) Relocate(id, UniqueDir(Path.GetDirectoryName(dirs[id]), name));
            }
        }

        void Relocate(string id, string to)
        {
            string old = dirs[id];
            Directory.Move(old, to);
            foreach (var k in dirs.Keys.ToList())
                if (dirs[k] == old || dirs[k].StartsWith(old + Path.DirectorySeparatorChar)) dirs[k] = to + dirs[k].Substring(old.Length);
            Interlocked.Increment(ref Generation);
        }

        void RaiseFolderAdded(string parentId, RDOFolder f)
        {
            var h = FolderAdded;
            if (h == null) return;
            // Store notifications arrive through the message loop, as MAPI's do.
            var ctx = SynchronizationContext.Current ?? Context;
            if (ctx != null) ctx.Post(_ => h(parentId, f), null); else h(parentId, f);
        }

        // --- items

        internal string FileOf(string folderId, string itemId) => Path.Combine(DirOf(folderId), itemId + ".xml");

        internal RDOMail Message(string id)
        {
            string fid = null;
            lock (this)
                if (id == null || !items.TryGetValue(id, out fid) || !File.Exists(FileOf(fid, id)))
                {
                    // Made or moved by another process.
                    string file = id == null || id.IndexOfAny(Path.GetInvalidFileNameChars().Concat("*?").ToArray()) >= 0 ? null
                        : Directory.GetFiles(Root, id + ".xml", SearchOption.AllDirectories).FirstOrDefault();
                    if (file == null || (fid = IdOfDir(Path.GetDirectoryName(file))) == null) throw NotFound();
                    items[id] = fid;
                }
            return RDOMail.Load(this, fid, id);
        }

        internal void Saved(string id, string folderId) { lock (this) items[id] = folderId; }
        internal void Deleted(string id) { lock (this) items.Remove(id); }

        // --- the post office: <PostOffice>/<address>/profile.xml names a profile of this machine,
        // <PostOffice>/<address>/inbox/ holds the mail sent to it until its session collects it.

        string Box(string address) => Path.Combine(PostOffice, address.Trim().ToLowerInvariant().Replace('/', '_').Replace('\\', '_'));

        void Register()
        {
            string box = Box(Address);
            Directory.CreateDirectory(Path.Combine(box, "inbox"));
            Disk.Write(Path.Combine(box, "profile.xml"), "profile",
                new Dictionary<string, object> { ["Name"] = UserName, ["Address"] = Address, ["Profile"] = Profile, ["Store"] = Root });
        }

        internal List<string[]> Profiles() =>
            (Directory.Exists(PostOffice) ? Directory.GetDirectories(PostOffice) : new string[0])
                .Select(d => Path.Combine(d, "profile.xml")).Where(File.Exists)
                .Select(f => Disk.Read(f)).Select(p => new[] { (string)p["Name"], (string)p["Address"] }).ToList();

        internal void Deliver(RDOMail m, string address)
        {
            string dir = Path.Combine(Box(address), "inbox");
            if (Directory.Exists(dir)) m.WriteTo(Path.Combine(dir, m.EntryID + ".xml"));
        }

        internal void Collect()
        {
            string dir = Path.Combine(Box(Address), "inbox"), inbox = DefaultId("6");
            if (!Directory.Exists(dir)) return;
            foreach (var f in Directory.GetFiles(dir, "*.xml"))
            {
                string id = Path.GetFileNameWithoutExtension(f);
                // Another process of the profile may be collecting the same mail.
                try { File.Copy(f, FileOf(inbox, id), true); File.Delete(f); }
                catch (IOException) { continue; }
                Saved(id, inbox);
                Interlocked.Increment(ref Generation);
            }
        }
    }
}
