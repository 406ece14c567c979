// Stands in for the ShareLite engine's folders, items and storage files (see Engine.cs): the
// shared folders registered under universal IDs, the items reported to the library, and the
// storage files waiting to be mailed.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Redemption;
using shareLite3;

namespace ShareLite
{
    public class SharedFolders : Folders
    {
        readonly Session s;
        internal readonly List<SharedFolder> List = new List<SharedFolder>();
        internal SharedFolders(Session session) { s = session; }

        public IEnumerator GetEnumerator() { lock (s.Sync) return List.ToList().GetEnumerator(); }

        // By the folder's EntryID or its universal ID.
        public Folder this[object Index]
        {
            get { string k = Session.Arg(Index); lock (s.Sync) return List.FirstOrDefault(f => Same(f.EntryID, k)) ?? List.FirstOrDefault(f => f.ID == k); }
        }

        // With no ID (or "") the folder gets a new universal ID. A folder already registered keeps its
        // registration and takes the ID given.
        public Folder Add(string EntryID, string StoreID, object ID, object ProgressBar)
        {
            string id = Session.Arg(ID);
            lock (s.Sync)
            {
                var f = List.FirstOrDefault(x => Same(x.EntryID, EntryID));
                if (f == null) List.Add(f = new SharedFolder(s, id ?? Session.NewID(), EntryID, StoreID));
                else if (id != null) f.ID = id;
                f.Progress = ProgressBar as IShareLiteProgress ?? f.Progress;
                s.Save();
                return f;
            }
        }

        // Unregisters only; item records and storage files are removed by their own calls.
        public void Remove(object Index)
        {
            lock (s.Sync)
                if (List.Remove(this[Index] as SharedFolder)) s.Save();
        }

        // Every key given must match; Nothing when no folder does.
        public Folder Find(object ID, object EntryID, object StoreID)
        {
            string id = Session.Arg(ID), e = Session.Arg(EntryID), st = Session.Arg(StoreID);
            if (id == null && e == null) return null;
            lock (s.Sync)
                return List.FirstOrDefault(f => (id == null || f.ID == id) && (e == null || Same(f.EntryID, e)) && (st == null || Same(f.StoreID, st)));
        }

        internal static bool Same(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
    }

    public class SharedFolder : Folder
    {
        readonly Session s;
        internal string Info = "";
        internal IShareLiteProgress Progress;   // reports the jobs ResumeJobs runs again
        internal SharedFolder(Session session, string id, string entryID, string storeID) { s = session; ID = id; EntryID = entryID; StoreID = storeID; }

        public string ID { get; internal set; }
        public string EntryID { get; }
        public string StoreID { get; }
        public string CustomInfo { get => Info; set => Info = value ?? ""; }
        public bool IgnoreEvents { get; set; }   // the stand-in reports no live store events
        public event _IFolderEvents_ResendCompleteEventHandler ResendComplete;
        internal void Completed() => ResendComplete?.Invoke();

        // Recipients is the storage file's key: the folder's EntryID (every recipient), or
        // EntryID + delimiter + addresses.
        public void Send(object Recipients) => s.Send(this, Session.Arg(Recipients) ?? EntryID);

        public void Resend(string Recipients, object JobID, object resendAll, object ProgressBar) =>
            s.Run(this, Recipients, null, Session.Flag(resendAll), Session.Arg(JobID), ProgressBar as IShareLiteProgress);

        public void ResendEx(string Recipients, IShareLiteRestrict Restriction, object resendAll, object JobID, object ProgressBar) =>
            s.Run(this, Recipients, Restriction, Session.Flag(resendAll), Session.Arg(JobID), ProgressBar as IShareLiteProgress);

        public void Validate() { }
        public Item CreateItem(object Stream, object ID) => throw new NotSupportedException();
        public object OpenStore(uint Flags) => throw new NotSupportedException();
    }

    // An item as reported to the library: a sync record, or an item being received (Packet holds
    // what arrived).
    public class SyncItem : Item
    {
        readonly Session s;
        readonly XElement packet;
        internal SyncItem(Session session, string id, string entryID, string storeID, Folder folder, string customInfo, sl_Action action, XElement p)
        {
            s = session; ID = id; EntryID = entryID; StoreID = storeID; Folder = folder; CustomInfo = customInfo; Action = action; packet = p;
        }

        public string ID { get; }
        public string EntryID { get; }
        public string StoreID { get; }
        public Folder Folder { get; }
        public string CustomInfo { get; set; }
        public sl_Action Action { get; }

        // The received value when the item is arriving, else the local item's.
        public object GetProperty(object PropTag)
        {
            int tag = Convert.ToInt32(PropTag);
            if (packet != null) return Content.Property(packet, tag);
            try { return new MAPIUtils().HrGetOneProp(s.Rdo.GetMessageFromID(EntryID, StoreID).MAPIOBJECT, tag); }
            catch (System.Runtime.InteropServices.COMException) { return null; }
        }

        public object[] get_ExcludedProperties() => new object[0];
        public void set_ExcludedProperties(ref object[] pVal) => throw new NotSupportedException();
        public void Send(string Recipients) => throw new NotSupportedException();
        public void Submit() => throw new NotSupportedException();
        public void DeleteProperty(object PropertyTag) => throw new NotSupportedException();
        public void SaveToFile(string FileName) => throw new NotSupportedException();
        public void Display(bool Modal, int Parent) => throw new NotSupportedException();
    }

    public class StorageFileList : StorageFiles
    {
        readonly Session s;
        internal readonly List<StorageFileEntry> List = new List<StorageFileEntry>();
        internal StorageFileList(Session session) { s = session; }

        // A snapshot, so entries may be removed while it is walked.
        public IEnumerator GetEnumerator() { lock (s.Sync) return List.ToList().GetEnumerator(); }
        public StorageFile this[object Index] { get { string k = Session.Arg(Index); lock (s.Sync) return List.FirstOrDefault(f => f.Recipients == k); } }
        public int Count { get { lock (s.Sync) return List.Count; } }

        // Forgets the entry; the file stays for the library to mail.
        public void Remove(object Index)
        {
            lock (s.Sync) if (List.Remove(this[Index] as StorageFileEntry)) s.Save();
        }

        // The entry for a key, made with a new SHLxxxx.tmp name if asked. Called with Sync held.
        internal StorageFileEntry For(string key, bool create)
        {
            var e = List.FirstOrDefault(f => f.Recipients == key);
            if (e != null || !create) return e;
            var rnd = new Random();
            string name;
            do name = "SHL" + rnd.Next(0x10000).ToString("X4");
            while (Directory.GetFiles(s.Outbox, name + ".*").Length > 0 || List.Any(f => Path.GetFileNameWithoutExtension(f.Path) == name));
            List.Add(e = new StorageFileEntry(s, key, Path.Combine(s.Outbox, name + ".tmp")));
            return e;
        }
    }

    public class StorageFileEntry : StorageFile
    {
        readonly Session s;
        internal bool Locked;
        internal StorageFileEntry(Session session, string recipients, string path) { s = session; Recipients = recipients; Path = path; }

        public string Recipients { get; }
        public string Path { get; }
        public bool isLocked => Locked;

        public void Delete()
        {
            lock (s.Sync)
            {
                s.Files.List.Remove(this);
                if (File.Exists(Path)) File.Delete(Path);
                s.Save();
            }
        }
    }
}
