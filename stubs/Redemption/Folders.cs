// Stands in for Redemption's folders and item collections (see Session.cs). A folder is a directory
// of the profile's store; its items are the <EntryID>.xml files in it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace Redemption
{
    public class RDOFolder : IProps
    {
        internal readonly MsgStore St;
        internal readonly string Id;
        internal RDOFolder(MsgStore st, string id) { St = st; Id = id; }

        internal string Dir => St.DirOf(Id);
        Dictionary<string, object> IProps.P => St.Meta(Id);
        object IProps.Get(string key) => St.Meta(Id).TryGetValue(key, out var v) ? v : null;
        void IProps.Save() => St.SaveMeta(Id);

        public string EntryID => Id;
        public string StoreID => St.StoreID;
        public string Name { get => (string)St.Meta(Id)["Name"]; set => St.Rename(Id, value); }
        public RDOFolders Folders => new RDOFolders(this);
        public RDOItems Items => new RDOItems(this);
        public int DefaultItemType => Convert.ToInt32(St.Meta(Id)["DefaultItemType"]);
        public string DefaultMessageClass => MsgStore.ClassOf(DefaultItemType);
        public RDOFolder Parent => St.ParentOf(Id);
        /// <summary>
        /// Returns the folder object itself, where Redemption gives the underlying Extended MAPI
        /// IMAPIFolder object.
        /// </summary>
        public object MAPIOBJECT => this;
        public RDOStore Store => new RDOStore(St);

        public bool ShowAsOutlookAB
        {
            get => St.Meta(Id).TryGetValue("ShowAsOutlookAB", out var v) && (bool)v;
            set { St.Meta(Id)["ShowAsOutlookAB"] = value; St.SaveMeta(Id); }
        }

        // \\<store name>\<folder below the IPM root>\...; a "/" in a name is written %2F.
        public string FolderPath
        {
            get
            {
                var names = new List<string>();
                for (var f = this; f != null && f.Id != St.DefaultId("ipm") && f.Id != St.DefaultId("root"); f = f.Parent)
                    names.Insert(0, f.Name.Replace("/", "%2F"));
                return "\\\\" + St.Name + string.Concat(names.Select(n => "\\" + n));
            }
        }

        public RDOFolder CopyTo(object DestinationFolder)
        {
            var dest = (RDOFolder)DestinationFolder;
            var subs = St.Children(Id);
            var items = Items.View();
            var copy = St.AddFolder(dest.Id, Name, DefaultItemType);
            foreach (var m in items) m.CopyTo(copy);
            foreach (var sub in subs) sub.CopyTo(copy);
            return copy;
        }

        public void MoveTo(object DestinationFolder) => St.MoveFolder(Id, ((RDOFolder)DestinationFolder).Id);
    }

    public class RDOFolders : IEnumerable
    {
        readonly RDOFolder parent;
        Action<RDOFolder> handlers;
        internal RDOFolders(RDOFolder p) { parent = p; }

        List<RDOFolder> All => parent.St.Children(parent.Id);
        public int Count => All.Count;
        // 1-based index, or a name (Nothing when no subfolder has it).
        public RDOFolder this[object Index] =>
            Index is string s ? All.FirstOrDefault(f => string.Equals(f.Name, s, StringComparison.OrdinalIgnoreCase)) : All[Convert.ToInt32(Index) - 1];
        public RDOFolder Parent => parent;
        public IEnumerator GetEnumerator() => All.GetEnumerator();

        // Type is a default-folder number (6 mail, 9 calendar, 10 contacts, 11 journal, 12 notes,
        // 13 tasks); without it the new folder holds the parent's kind of item.
        public RDOFolder Add(string Name, object Type = null)
        {
            int t = Type == null || Type is Missing ? -1 : Convert.ToInt32(Type);
            int kind = t == 9 ? 1 : t == 10 ? 2 : t == 11 ? 4 : t == 12 ? 5 : t == 13 ? 3 : t < 0 ? parent.DefaultItemType : 0;
            return parent.St.AddFolder(parent.Id, Name, kind);
        }

        public event Action<RDOFolder> FolderAdd
        {
            add { if (handlers == null) MsgStore.FolderAdded += OnAdded; handlers += value; }
            remove { handlers -= value; if (handlers == null) MsgStore.FolderAdded -= OnAdded; }
        }

        void OnAdded(string parentId, RDOFolder f) { if (parentId == parent.Id) handlers?.Invoke(f); }
    }

    // A view of a folder's items: its MAPITable's Filter.Restrict and the sorts change what Count,
    // Item(i) and For Each of this same object see. Item(i) is 1-based.
    public class RDOItems : IEnumerable
    {
        internal readonly RDOFolder Folder;
        MAPITable table;
        object restriction;
        string sortKey;
        bool sortDesc;
        List<RDOMail> view;
        int gen;
        internal RDOItems(RDOFolder f) { Folder = f; }

        internal void Restrict(object node) { restriction = node; view = null; }

        internal void SortBy(object columns, object descending)
        {
            sortKey = columns is string s ? s.Trim().Trim('[', ']') : Tags.Key(Convert.ToInt32(columns));
            sortDesc = descending != null && !(descending is Missing) && Convert.ToBoolean(descending);
            view = null;
        }

        internal List<RDOMail> View()
        {
            if (Folder.Id == Folder.St.DefaultId("6")) Folder.St.Collect();
            if (view == null || gen != MsgStore.Generation)
            {
                gen = MsgStore.Generation;
                var rows = MsgStore.MessageFiles(Folder.Dir).Select(f => RDOMail.Load(Folder.St, Folder.Id, System.IO.Path.GetFileNameWithoutExtension(f)))
                    .Where(m => restriction == null || ((INode)restriction).Match(m)).OrderBy(m => m.Get("CreationTime"), Order);
                view = (sortKey == null ? rows : sortDesc ? rows.OrderByDescending(m => m.Get(sortKey), Order) : rows.OrderBy(m => m.Get(sortKey), Order)).ToList();
            }
            return view;
        }

        static readonly Comparer<object> Order = Comparer<object>.Create((a, b) =>
            a == null ? (b == null ? 0 : -1) : b == null ? 1 : a is string s ? string.Compare(s, Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase) : Comparer.Default.Compare(a, b));

        RDOMail Fresh(RDOMail m) => RDOMail.Load(Folder.St, Folder.Id, m.EntryID);

        public int Count => View().Count;
        public RDOMail this[object Index] => Fresh(View()[Convert.ToInt32(Index) - 1]);
        public IEnumerator GetEnumerator() => View().Select(Fresh).ToList().GetEnumerator();
        public MAPITable MAPITable => table ?? (table = new MAPITable { Item = this });
        public void Sort(object Columns = null, object Descending = null) => SortBy(Columns, Descending);

        // The new item is of the kind the folder holds; it is written on Save.
        public RDOMail Add(object Type = null) =>
            RDOMail.Create(Folder.St, Folder.Id, Type is string s ? s : MsgStore.ClassOf(Type == null || Type is Missing ? Folder.DefaultItemType : Convert.ToInt32(Type)));
    }
}
