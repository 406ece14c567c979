// Stands in for the ShareLite sync engine, the native COM server behind Interop.shareLite3 that
// VelveVik.Library drives; it cannot be had here. Only the members the library calls do work. The
// engine keeps its records in the file at IShareLiteExt.DatabasePath, writes storage files into a
// folder beside it, and reads and writes items through the Redemption stand-in (see README.md).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Linq;
using Redemption;
using shareLite3;

namespace ShareLite
{
    // Created by CreateObject("shareLite3.Library").
    [ComVisible(true), ProgId("shareLite3.Library")]
    public class Engine : Library
    {
        Session session;
        public Session2 Logon(IShareLiteExt Addin) => session = new Session(Addin);
        public void ForceLogoff() => session = null;
        public void Test() { }
    }

    // A sync record: the universal item ID, the local item it stands for, the folder it was last
    // seen in (EntryID) and the state last sent or received (a hash of its content).
    internal class Record
    {
        internal string ID, EntryID, StoreID, Folder, State;
    }

    // A resend that has started and not finished; ResumeJobs runs the ones a closed session left.
    internal class Job
    {
        internal string ID, Folder, Recipients;
        internal bool All, Restricted, Cancelled;
    }

    public class Session : Session2
    {
        internal readonly IShareLiteExt Ext;
        internal readonly RDOSession Rdo;
        internal readonly object Sync = new object();
        internal readonly string Outbox;
        readonly string db;
        readonly SharedFolders folders;
        readonly StorageFileList files;
        readonly Dictionary<string, Record> items = new Dictionary<string, Record>();
        readonly Dictionary<string, bool> locks = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);   // EntryID -> one-shot
        readonly List<Job> jobs = new List<Job>();

        internal Session(IShareLiteExt ext)
        {
            Ext = ext;
            db = Local(ext.DatabasePath);
            Outbox = Path.Combine(Path.GetDirectoryName(db), Path.GetFileNameWithoutExtension(db) + ".sending");
            Directory.CreateDirectory(Outbox);
            // The same profile the library logged on to: the stand-in shares one store per profile in a process.
            Rdo = new RDOSession();
            Rdo.Logon();
            folders = new SharedFolders(this);
            files = new StorageFileList(this);
            Load();
        }

        // Backslash paths from the library name the same files here.
        internal static string Local(string p) => Path.DirectorySeparatorChar == '/' ? p.Replace('\\', '/') : p;

        // Omitted optional arguments arrive as Missing, null or "".
        internal static string Arg(object o) => o == null || o is Missing || o is DBNull || o.ToString().Length == 0 ? null : o.ToString();
        internal static bool Flag(object o) => Arg(o) != null && Convert.ToBoolean(o);
        internal static string NewID() => "{" + Guid.NewGuid() + "}";

        public Folders Folders => folders;
        public StorageFiles StorageFiles => files;
        internal StorageFileList Files => files;

        // --- the records file

        void Load()
        {
            XElement x;
            try { x = XElement.Load(db); } catch { return; }   // absent, or not this engine's file: start empty
            foreach (var e in x.Elements("folder"))
                folders.List.Add(new SharedFolder(this, (string)e.Attribute("id"), (string)e.Attribute("entryID"), (string)e.Attribute("storeID")) { Info = (string)e.Attribute("customInfo") ?? "" });
            foreach (var e in x.Elements("item"))
                items[(string)e.Attribute("id")] = new Record { ID = (string)e.Attribute("id"), EntryID = (string)e.Attribute("entryID"), StoreID = (string)e.Attribute("storeID"), Folder = (string)e.Attribute("folder"), State = (string)e.Attribute("state") };
            foreach (var e in x.Elements("lock")) locks[(string)e.Attribute("entryID")] = (bool)e.Attribute("once");
            foreach (var e in x.Elements("storageFile"))
                if (File.Exists((string)e.Attribute("path"))) files.List.Add(new StorageFileEntry(this, (string)e.Attribute("recipients"), (string)e.Attribute("path")));
            foreach (var e in x.Elements("job"))
                jobs.Add(new Job { ID = (string)e.Attribute("id"), Folder = (string)e.Attribute("folder"), Recipients = (string)e.Attribute("recipients"), All = (bool)e.Attribute("resendAll"), Restricted = (bool)e.Attribute("restricted") });
        }

        // Called with Sync held.
        internal void Save()
        {
            var x = new XElement("sharelite", new XAttribute("product", Ext.ProductCode ?? ""),
                folders.List.Select(f => new XElement("folder", new XAttribute("id", f.ID), new XAttribute("entryID", f.EntryID), new XAttribute("storeID", f.StoreID), new XAttribute("customInfo", f.Info))),
                items.Values.Select(r => new XElement("item", new XAttribute("id", r.ID), new XAttribute("entryID", r.EntryID), new XAttribute("storeID", r.StoreID ?? ""),
                    new XAttribute("folder", r.Folder ?? ""), r.State == null ? null : new XAttribute("state", r.State))),
                locks.Select(l => new XElement("lock", new XAttribute("entryID", l.Key), new XAttribute("once", l.Value))),
                files.List.Select(s => new XElement("storageFile", new XAttribute("recipients", s.Recipients), new XAttribute("path", s.Path))),
                jobs.Select(j => new XElement("job", new XAttribute("id", j.ID), new XAttribute("folder", j.Folder), new XAttribute("recipients", j.Recipients),
                    new XAttribute("resendAll", j.All), new XAttribute("restricted", j.Restricted))));
            Xml.Write(db, x);
        }

        // --- item records

        Record ByEntry(string entryID) => items.Values.FirstOrDefault(r => string.Equals(r.EntryID, entryID, StringComparison.OrdinalIgnoreCase));

        SyncItem ItemOf(Record r) => new SyncItem(this, r.ID, r.EntryID, r.StoreID, folders.Find(null, r.Folder, null), "", sl_Action.sl_Monitor, null);

        public Item GetItemFromID(object ID, object EntryID, object StoreID)
        {
            string id = Arg(ID), e = Arg(EntryID);
            lock (Sync)
            {
                var r = id != null ? (items.TryGetValue(id, out var x) ? x : null) : e != null ? ByEntry(e) : null;
                return r == null ? null : ItemOf(r);
            }
        }

        // Drops the record and its lock; the item itself stays.
        public void DeleteItem(string ID)
        {
            lock (Sync)
            {
                if (ID == null || !items.TryGetValue(ID, out var r)) return;
                items.Remove(ID);
                locks.Remove(r.EntryID);
                Save();
            }
        }

        // Adopts a local item under a universal ID as it is now, so it is not sent until it changes.
        public void ImportItem(string ID, string EntryID, string StoreID)
        {
            string folder = null, state = null;
            try
            {
                var m = Rdo.GetMessageFromID(EntryID, StoreID);
                folder = m.Parent.EntryID;
                state = Content.Hash(Content.Read(m));
            }
            catch (COMException) { }
            lock (Sync)
            {
                foreach (var old in items.Values.Where(r => r.ID != ID && string.Equals(r.EntryID, EntryID, StringComparison.OrdinalIgnoreCase)).ToList()) items.Remove(old.ID);
                items[ID] = new Record { ID = ID, EntryID = EntryID, StoreID = StoreID, Folder = folder, State = state };
                Save();
            }
        }

        // A locked item's changes and deletion are not sent. Temporary: only its next change is kept back.
        public void LockItem(string EntryID, string StoreID, bool Temporary)
        {
            lock (Sync) { locks[EntryID] = Temporary; Save(); }
        }

        public void UnlockItem(string EntryID, string StoreID)
        {
            lock (Sync) if (locks.Remove(EntryID)) Save();
        }

        public bool IsItemLocked(string EntryID, string StoreID)
        {
            lock (Sync) return EntryID != null && locks.ContainsKey(EntryID);
        }

        // --- sending: Send writes the folder header, a resend job collects items

        internal void Send(SharedFolder f, string key)
        {
            lock (Sync)
            {
                var s = files.For(key, true);
                var x = Xml.Read(s.Path) ?? new XElement("storageFile");
                x.Element("folder")?.Remove();
                x.AddFirst(new XElement("folder", new XAttribute("id", f.ID), new XAttribute("customInfo", f.Info)));
                // Items carry "", their change time, the sender's GUID and "name (email)", taken from the header
                // (fields 2, 3 and 4 of the CustomInfo the library sets).
                var h = f.Info.Split(new[] { Delimiter }, StringSplitOptions.None);
                string Field(int i) => i < h.Length ? h[i] : "";
                foreach (var p in x.Elements("item").Where(p => ((string)p.Attribute("customInfo") ?? "") == ""))
                    p.SetAttributeValue("customInfo", string.Join(Delimiter, "", (string)p.Attribute("modified") ?? "", Field(4), Field(2) + " (" + Field(3) + ")"));
                Xml.Write(s.Path, x);
                Save();
            }
        }

        internal const string Delimiter = @"$$//||\\$$";

        readonly List<Job> running = new List<Job>();

        internal void Run(SharedFolder f, string recipients, IShareLiteRestrict restriction, bool all, string jobID, IShareLiteProgress progress)
        {
            var job = new Job { ID = jobID ?? NewID(), Folder = f.EntryID, Recipients = recipients ?? f.EntryID, All = all, Restricted = restriction != null };
            lock (Sync) { jobs.RemoveAll(j => j.ID == job.ID); jobs.Add(job); running.Add(job); Save(); }
            try { Collect(f, job, restriction, progress); }
            finally { lock (Sync) { jobs.Remove(job); running.Remove(job); Save(); } }
        }

        // Incremental (resendAll False): items whose content differs from the state last sent, and the
        // deletion of recorded items that left the folder; items the restriction leaves out, and locked
        // ones, are taken as they are without being sent. Full: every item the restriction keeps.
        void Collect(SharedFolder f, Job job, IShareLiteRestrict restriction, IShareLiteProgress progress)
        {
            RDOItems rows = Rdo.GetFolderFromID(f.EntryID, f.StoreID).Items;
            var present = rows.Cast<RDOMail>().Select(m => (mail: m, content: Content.Read(m))).ToList();
            var kept = new HashSet<string>(present.Select(p => p.mail.EntryID));
            if (restriction != null)
            {
                restriction.RestrictTable(rows.MAPITable);
                kept = new HashSet<string>(rows.Cast<RDOMail>().Select(m => m.EntryID));
            }
            bool everyone = job.Recipients == f.EntryID;
            var packets = new List<XElement>();
            var commit = new List<Action>();
            List<Record> gone;
            lock (Sync)
            {
                foreach (var (m, content) in present)
                {
                    string e = m.EntryID, state = Content.Hash(content);
                    var r = ByEntry(e);
                    bool locked = locks.TryGetValue(e, out bool once);
                    if (!kept.Contains(e) || locked)
                    {
                        if (job.All) continue;
                        var id = r?.ID ?? NewID();
                        if (r != null || !locked) commit.Add(() => items[id] = new Record { ID = id, EntryID = e, StoreID = f.StoreID, Folder = f.EntryID, State = state });
                        if (locked && once) commit.Add(() => locks.Remove(e));
                        continue;
                    }
                    if (!job.All && r != null && r.State == state) continue;
                    string uid = r?.ID ?? NewID(), keep = r?.State;
                    content.SetAttributeValue("id", uid);
                    content.SetAttributeValue("action", r == null ? "insert" : "update");
                    content.SetAttributeValue("modified", m.LastModificationTime.ToString("yyyy:MM:dd:HH:mm:ss"));
                    packets.Add(content);
                    // A resend to some recipients only does not change what the others are owed.
                    commit.Add(() => items[uid] = new Record { ID = uid, EntryID = e, StoreID = f.StoreID, Folder = f.EntryID, State = !job.All || everyone || r == null ? state : keep });
                }
                gone = job.All ? new List<Record>() : items.Values.Where(r => string.Equals(r.Folder, f.EntryID, StringComparison.OrdinalIgnoreCase) && !present.Any(p => p.mail.EntryID == r.EntryID)).ToList();
            }
            foreach (var r in gone)
            {
                var item = new SyncItem(this, r.ID, r.EntryID, r.StoreID, f, "", sl_Action.sl_Delete, null);
                bool ignore = false;
                Ext.onItemDeleted(item, ref ignore);
                if (!ignore && !IsItemLocked(r.EntryID, r.StoreID))
                    packets.Add(new XElement("item", new XAttribute("id", r.ID), new XAttribute("action", "delete"), new XAttribute("customInfo", item.CustomInfo ?? "")));
                commit.Add(() => { items.Remove(r.ID); locks.Remove(r.EntryID); });
            }
            int n = packets.Count;
            StorageFileEntry s = null;
            if (n > 0)
            {
                lock (Sync) { s = files.For(job.Recipients, true); s.Locked = true; }
                progress?.SetLimits(0, n);
                for (int i = 1; i < n && !job.Cancelled; i++) progress?.Progress(i, n);
            }
            lock (Sync)
            {
                if (s != null)
                {
                    s.Locked = false;
                    if (job.Cancelled)
                    {
                        if (!File.Exists(s.Path)) files.List.Remove(s);
                        return;
                    }
                    var x = Xml.Read(s.Path) ?? new XElement("storageFile", new XElement("folder", new XAttribute("id", f.ID), new XAttribute("customInfo", f.Info)));
                    foreach (var p in packets)
                    {
                        x.Elements("item").Where(o => (string)o.Attribute("id") == (string)p.Attribute("id")).Remove();
                        x.Add(p);
                    }
                    Xml.Write(s.Path, x);
                }
                foreach (var c in commit) c();
                Save();
            }
            if (n == 0) return;
            f.Completed();
            progress?.Progress(n, n);
        }

        public void CancelResend()
        {
            lock (Sync) foreach (var j in running) j.Cancelled = true;
        }

        // Runs again the jobs that a closed session left unfinished, reporting to the progress sink
        // given when the folder was added.
        public void ResumeJobs(int Flags)
        {
            List<Job> left;
            lock (Sync) left = jobs.Where(j => !running.Contains(j)).ToList();
            foreach (var j in left)
            {
                var f = folders.Find(null, j.Folder, null) as SharedFolder;
                if (f == null) { lock (Sync) { jobs.Remove(j); Save(); } continue; }
                Run(f, j.Recipients, j.Restricted ? Ext as IShareLiteRestrict : null, j.All, j.ID, f.Progress);
            }
        }

        // --- receiving

        public void ProcessStorageFile(string Path, string Tag)
        {
            string path = Local(Path);
            var x = Xml.Read(path) ?? throw new COMException("Not a storage file: " + Path);
            var head = x.Element("folder");
            Ext.onFolderReceived(new SharedFolder(this, (string)head.Attribute("id"), "", "") { Info = (string)head.Attribute("customInfo") ?? "" }, Tag);
            // The library registers its local folder under the received ID in onFolderReceived.
            var local = folders.Find((string)head.Attribute("id"), null, null) as SharedFolder;
            if (local != null)
                foreach (var p in x.Elements("item")) Receive(local, p, Tag);
            File.Delete(path);
        }

        void Receive(SharedFolder local, XElement p, string tag)
        {
            string id = (string)p.Attribute("id");
            Record r;
            lock (Sync) items.TryGetValue(id, out r);
            RDOMail mail = null;
            if (r != null) try { mail = Rdo.GetMessageFromID(r.EntryID, r.StoreID); } catch (COMException) { }
            bool delete = (string)p.Attribute("action") == "delete";
            if (delete && mail == null)
            {
                if (r != null) DeleteItem(id);
                return;
            }
            var item = new SyncItem(this, id, mail?.EntryID ?? "", local.StoreID, local, (string)p.Attribute("customInfo") ?? "",
                delete ? sl_Action.sl_Delete : mail == null ? sl_Action.sl_Insert : sl_Action.sl_Update, p);
            bool ignore = false;
            Ext.onItemReceived(item, tag, ref ignore);
            if (ignore) return;
            if (delete)
            {
                mail.Delete();
                DeleteItem(id);
                return;
            }
            if (mail == null) mail = Rdo.GetFolderFromID(local.EntryID, local.StoreID).Items.Add(Content.Class(p));
            Content.Apply(mail, p);
            mail.Save();
            string entryID = mail.EntryID, state = Content.Hash(Content.Read(Rdo.GetMessageFromID(entryID, local.StoreID)));
            lock (Sync)
            {
                items[id] = new Record { ID = id, EntryID = entryID, StoreID = local.StoreID, Folder = mail.Parent.EntryID, State = state };
                Save();
            }
            Ext.onPostprocess(entryID, local.StoreID);
        }
    }

    internal static class Xml
    {
        internal static XElement Read(string file)
        {
            if (!File.Exists(file)) return null;
            using (var r = XmlReader.Create(file, new XmlReaderSettings { CheckCharacters = false, IgnoreWhitespace = true })) return XElement.Load(r);
        }

        internal static void Write(string file, XElement x)
        {
            string tmp = file + ".part";
            using (var w = XmlWriter.Create(tmp, new XmlWriterSettings { Indent = true, NewLineHandling = NewLineHandling.Entitize, CheckCharacters = false })) x.Save(w);
            if (File.Exists(file)) File.Replace(tmp, file, null); else File.Move(tmp, file);
        }
    }
}
