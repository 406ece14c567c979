// Stands in for Redemption's MAPI tables, restrictions and MAPIUtils, and the enums the library uses
// (see Session.cs). A restriction is applied to the RDOItems the table belongs to.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace Redemption
{
    public class MAPITable
    {
        RDOItems owner;
        TableFilter filter;

        // The contents table of a folder: its RDOItems (or the folder, or another MAPITable).
        public object Item
        {
            get => owner;
            set { owner = value as RDOItems ?? (value as MAPITable)?.owner ?? (value as RDOFolder)?.Items ?? throw new ArgumentException("Not a contents table."); filter = null; }
        }

        internal RDOItems Owner => owner;
        public TableFilter Filter => filter ?? (filter = new TableFilter(this));
        public int RowCount => owner.Count;
        public void Sort(object Columns, object Descending = null) => owner.SortBy(Columns, Descending);

        // SELECT <column>[, ...] FROM Folder: the columns are EntryID, a property name, or
        // "http://schemas.microsoft.com/mapi/proptag/0x...." tags.
        public object ExecSQL(string SQL)
        {
            // Only the column list is read: any WHERE or ORDER BY clause, which Redemption's
            // ExecSQL applies, is ignored in this stub.
            var m = Regex.Match(SQL, @"select\s+(.+?)\s+from\b", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success) throw new ArgumentException("Unsupported SQL: " + SQL);
            return new SqlRecordset(owner.View(), m.Groups[1].Value.Split(',').Select(c => c.Trim().Trim('"', '[', ']')).ToArray());
        }
    }

    public class SqlRecordset
    {
        readonly List<RDOMail> rows;
        readonly string[] cols;
        internal SqlRecordset(List<RDOMail> r, string[] c) { rows = r; cols = c; }

        // The column of the current (first) row.
        public SqlField Fields(object Index)
        {
            string col = Index is string s ? s : cols[Convert.ToInt32(Index)];
            // Only the first row is ever read, and an empty result throws; Redemption instead
            // returns a recordset that can move through every row.
            var row = rows[0];
            var t = Regex.Match(col, @"proptag/0x([0-9A-Fa-f]{8})");
            if (!t.Success) return new SqlField(col.Equals("EntryID", StringComparison.OrdinalIgnoreCase) ? row.EntryID : row.Get(col));
            int tag = (int)Convert.ToUInt32(t.Groups[1].Value, 16), id = (int)((uint)tag >> 16);
            return new SqlField(id == 0x0FFF || id == 0x6670 ? row.EntryID : Tags.Value(row, tag));
        }
    }

    public class SqlField
    {
        internal SqlField(object v) { Value = v; }
        public object Value { get; }
    }

    public class TableFilter
    {
        readonly MAPITable table;
        object root;
        internal TableFilter(MAPITable t) { table = t; }

        public void Clear() { root = null; table.Owner.Restrict(null); }
        public void Restrict() => table.Owner.Restrict(root);
        public object SetKind(RestrictionKind Kind) => root = Node(Kind);

        internal static object Node(RestrictionKind kind)
        {
            switch (kind)
            {
                case RestrictionKind.RES_AND: return new RestrictionAnd(false);
                case RestrictionKind.RES_OR: return new RestrictionAnd(true);
                case RestrictionKind.RES_NOT: return new RestrictionNot();
                case RestrictionKind.RES_CONTENT: return new RestrictionContent();
                case RestrictionKind.RES_PROPERTY: return new RestrictionProperty();
                case RestrictionKind.RES_EXIST: return new RestrictionExist();
            }
            // Other MAPI restriction kinds, such as RES_BITMASK or RES_SIZE, throw in this stub,
            // though Redemption builds them.
            throw new ArgumentException("Unsupported restriction kind " + kind);
        }
    }

    internal interface INode { bool Match(RDOMail m); }

    // RES_AND, or RES_OR: an empty AND matches everything, an empty OR nothing.
    public class RestrictionAnd : INode
    {
        readonly bool or;
        readonly List<INode> kids = new List<INode>();
        internal RestrictionAnd(bool isOr) { or = isOr; }
        public object Add(RestrictionKind Kind) { var n = TableFilter.Node(Kind); kids.Add((INode)n); return n; }
        bool INode.Match(RDOMail m) => or ? kids.Any(k => k.Match(m)) : kids.All(k => k.Match(m));
    }

    public class RestrictionNot : INode
    {
        INode kid;
        internal RestrictionNot() { }
        public object SetKind(RestrictionKind Kind) { var n = TableFilter.Node(Kind); kid = (INode)n; return n; }
        bool INode.Match(RDOMail m) => !(kid?.Match(m) ?? false);
    }

    // Whole-string match, or substring / prefix match, optionally ignoring case and accents. A
    // multi-valued string property (categories) matches when one of its values does.
    public class RestrictionContent : INode
    {
        internal RestrictionContent() { }
        public ContentFuzzyLevel ulFuzzyLevel { get; set; }
        public int ulPropTag { get; set; }
        public object lpProp { get; set; }

        bool INode.Match(RDOMail m)
        {
            var v = Tags.Value(m, ulPropTag);
            if (v == null || lpProp == null) return false;
            var o = ((int)ulFuzzyLevel & (int)ContentFuzzyLevel.FL_IGNORECASE) != 0 ? CompareOptions.IgnoreCase : CompareOptions.None;
            if (((int)ulFuzzyLevel & (int)ContentFuzzyLevel.FL_IGNORENONSPACE) != 0) o |= CompareOptions.IgnoreNonSpace;
            var ci = CultureInfo.InvariantCulture.CompareInfo;
            string p = Convert.ToString(lpProp, CultureInfo.InvariantCulture), s = Convert.ToString(v, CultureInfo.InvariantCulture);
            var values = (ulPropTag & 0x1000) != 0 ? s.Split(',', ';').Select(x => x.Trim()) : new[] { s };
            int how = (int)ulFuzzyLevel & 0xF;
            return values.Any(x => how == (int)ContentFuzzyLevel.FL_SUBSTRING ? ci.IndexOf(x, p, o) >= 0 : how == 2 ? ci.IsPrefix(x, p, o) : ci.Compare(x, p, o) == 0);
        }
    }

    // Compares the item's value with lpProp; a missing property never matches.
    public class RestrictionProperty : INode
    {
        internal RestrictionProperty() { }
        public PropsRelop relop { get; set; }
        public int ulPropTag { get; set; }
        public object lpProp { get; set; }

        bool INode.Match(RDOMail m)
        {
            var v = Tags.Value(m, ulPropTag);
            if (v == null || lpProp == null) return false;
            int c = v is DateTime d ? d.CompareTo(Tags.Utc(Convert.ToDateTime(lpProp)))
                : v is string s ? string.Compare(s, Convert.ToString(lpProp, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase)
                : Convert.ToDouble(v).CompareTo(Convert.ToDouble(lpProp));
            switch ((int)relop)
            {
                case 0: return c < 0;
                case 1: return c <= 0;
                case 2: return c > 0;
                case 3: return c >= 0;
                case 4: return c == 0;
                case 5: return c != 0;
            }
            // RELOP_RE, MAPI's regular-expression operator with value 6, never matches in this
            // stub.
            return false;
        }
    }

    public class RestrictionExist : INode
    {
        internal RestrictionExist() { }
        public int ulPropTag { get; set; }
        bool INode.Match(RDOMail m) => m.Get(Tags.Key(ulPropTag)) != null;
    }

    // Reads and writes one property of a folder or item (its MAPIOBJECT) by tag.
    public class MAPIUtils
    {
        /// <summary>
        /// Does nothing in this stub; Redemption's Cleanup releases the MAPI resources the object
        /// holds.
        /// </summary>
        public void Cleanup() { }
        public object HrGetOneProp(object MAPIProp, int PropTag) => Tags.Value((IProps)MAPIProp, PropTag);

        public int HrSetOneProp(object MAPIProp, int PropTag, object Value, bool bSave = true)
        {
            var o = (IProps)MAPIProp;
            o.P[Tags.Key(PropTag)] = Tags.Coerce(PropTag, Value);
            if (bSave) o.Save();
            return 0;
        }
    }

    public class MAPIUtilsClass : MAPIUtils { }

    public enum rdoItemType
    {
        olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olJournalItem = 4, olNoteItem = 5,
        olPostItem = 6, olDistributionListItem = 7
    }

    public enum rdoDefaultItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olJournalItem = 4, olPostItem = 6 }

    public enum rdoDefaultFolders
    {
        olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9,
        olFolderContacts = 10, olFolderJournal = 11, olFolderNotes = 12, olFolderTasks = 13, olFolderDrafts = 16
    }

    public enum RestrictionKind { RES_AND = 0, RES_OR = 1, RES_NOT = 2, RES_CONTENT = 3, RES_PROPERTY = 4, RES_EXIST = 8, resContent = 3 }
    public enum ContentFuzzyLevel { FL_SUBSTRING = 1, FL_IGNORECASE = 0x10000, FL_IGNORENONSPACE = 0x20000 }
    public enum PropsRelop { RELOP_LE = 1, RELOP_GE = 3, RELOP_EQ = 4, RELOP_NE = 5 }
    public enum rdoSensitivity { olPrivate = 2 }
    public enum rdoAccountType { atHTTP = 3, atLDAP = 4 }
    public enum rdoAttachmentType { olByReference = 4 }
    public enum rdoRecurrenceType { }
    public enum rdoDisplayType { olDistList = 1, olPrivateDistList = 5 }
    public enum CDOPropTags { CdoPR_SUBJECT = 0x37001E }
}
