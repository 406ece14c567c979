// Stands in for Redemption's message items (see Session.cs). An item is a property set stored as
// <EntryID>.xml in its folder's directory, attachments inline; times are kept in UTC.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Xml.Linq;

namespace Redemption
{
    // Carries the properties of every item kind, as the library reads them on RDOMail variables.
    public class RDOMail : IProps
    {
        internal Dictionary<string, object> P = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal List<RDOAttachment> Atts = new List<RDOAttachment>();
        internal MsgStore St;
        internal string FolderId;
        internal RDOMail Master;        // set on an occurrence of a recurring appointment
        internal DateTime Original;
        static readonly DateTime None = new DateTime(4501, 1, 1);
        internal RDOMail() { }

        internal static RDOMail Create(MsgStore st, string folderId, string cls)
        {
            string c = (cls ?? "").ToUpperInvariant();
            RDOMail m = c.StartsWith("IPM.APPOINTMENT") ? new RDOAppointmentItem() : c.StartsWith("IPM.CONTACT") ? new RDOContactItem()
                : c.StartsWith("IPM.TASK") ? new RDOTaskItem() : c.StartsWith("IPM.ACTIVITY") ? new RDOJournalItem()
                : c.StartsWith("IPM.POST") ? new RDOPostItem() : c.StartsWith("IPM.DISTLIST") ? new RDODistListItem() : new RDOMail();
            m.St = st;
            m.FolderId = folderId;
            m.P["EntryID"] = MsgStore.NewId();
            m.P["MessageClass"] = cls;
            return m;
        }

        internal static RDOMail Load(MsgStore st, string folderId, string id)
        {
            var rest = new List<XElement>();
            var p = Disk.Read(st.FileOf(folderId, id), rest);
            var m = Create(st, folderId, p.TryGetValue("MessageClass", out var c) ? (string)c : "IPM.Note");
            m.P = p;
            p["EntryID"] = id;
            m.Atts = rest.Select(e => new RDOAttachment(m, e)).ToList();
            return m;
        }

        internal RDOMail Copy()
        {
            var c = Create(St, FolderId, MessageClass);
            foreach (var kv in P) if (kv.Key != "EntryID" && kv.Key != "CreationTime") c.P[kv.Key] = kv.Value;
            c.Atts = Atts.Select(a => new RDOAttachment(c, a)).ToList();
            return c;
        }

        internal void WriteTo(string file)
        {
            P["LastModificationTime"] = MsgStore.Stamp();
            if (!P.ContainsKey("CreationTime")) P["CreationTime"] = MsgStore.Stamp();
            Disk.Write(file, "message", P, Atts.Select(a => a.ToXml()));
        }

        // The stored value, or one derived from others the way Outlook derives it.
        internal object Get(string k)
        {
            if (P.TryGetValue(k, out var v)) return v;
            switch (k.ToUpperInvariant())
            {
                case "DURATION": return P.TryGetValue("Start", out var s) && P.TryGetValue("End", out var e) ? (object)(int)((DateTime)e - (DateTime)s).TotalMinutes : null;
                case "CONVERSATIONTOPIC": return Get("Subject");
                case "CLIPEND": return !B("IsRecurring") ? Get("End") : B("Rec.NoEndDate") ? DateTime.SpecifyKind(DateTime.MaxValue, DateTimeKind.Utc) : Get("Rec.PatternEndDate");
            }
            return null;
        }

        internal string S([CallerMemberName] string k = null) => Convert.ToString(Get(k), System.Globalization.CultureInfo.InvariantCulture);
        internal int I([CallerMemberName] string k = null) => Convert.ToInt32(Get(k) ?? 0);
        internal bool B([CallerMemberName] string k = null) => Convert.ToBoolean(Get(k) ?? false);
        internal DateTime D([CallerMemberName] string k = null) => Get(k) is DateTime d ? d.ToLocalTime() : None;

        // A time without a kind is local, as in Outlook's object model; 4501-01-01 means none.
        internal void Set(object v, [CallerMemberName] string k = null)
        {
            if (v is DateTime d)
            {
                if (d >= None) { P.Remove(k); return; }
                v = d.ToUniversalTime();
            }
            P[k] = v;
        }

        void SetUtc(DateTime d, string k) => P[k] = Tags.Utc(d);

        Dictionary<string, object> IProps.P => P;
        object IProps.Get(string key) => Get(key);

        public RDOAttachments Attachments => new RDOAttachments(this);
        public string BCC { get => S(); set => Set(value); }
        public string CC { get => S(); set => Set(value); }
        public string To { get => S(); set => Set(value); }
        public string Body { get => S(); set => Set(value); }
        public int BodyFormat { get => I(); set => Set(value); }
        public string Categories { get => S(); set => Set(value); }
        public string ConversationTopic { get => S(); set => Set(value); }
        public string EntryID => S();
        public int FlagStatus { get => I(); set => Set(value); }
        public int Importance { get => I(); set => Set(value); }
        public DateTime LastModificationTime => D();
        /// <summary>
        /// Gives the item itself in this stub, where Redemption gives the underlying MAPI IMessage
        /// object.
        /// </summary>
        public object MAPIOBJECT => this;
        public string MessageClass { get => S(); set => Set(value); }
        public RDOFolder Parent => St.Folder(FolderId);
        public DateTime ReceivedTime { get => D(); set => Set(value); }
        public bool ReminderSet { get => B(); set => Set(value); }
        public DateTime ReminderTime { get => D(); set => Set(value); }
        public RDOAddressEntry Sender => new RDOAddressEntry(S("SenderName"), S("SenderEmailAddress"));
        public string SenderEmailAddress { get => S(); set => Set(value); }
        public int Sensitivity { get => I(); set => Set(value); }
        public bool Sent => B();
        public DateTime SentOn { get => D(); set => Set(value); }
        /// <summary>
        /// Counts only body characters and attachment bytes in this stub, where Redemption reports
        /// the size MAPI keeps for the whole message, its other properties included.
        /// </summary>
        public int Size => Body.Length + Atts.Sum(a => a.Length);
        public RDOStore Store => new RDOStore(St);
        public string Subject { get => S(); set => Set(value); }
        public string Type { get => S(); set => Set(value); }
        public bool UnRead { get => B(); set => Set(value); }
        public bool IsRecurring => B();
        public int BusyStatus { get => I(); set => Set(value); }
        public int Duration { get => I(); set => Set(value); }
        public DateTime StartUTC { get => Get("Start") is DateTime d ? d : None; set => SetUtc(value, "Start"); }
        public DateTime EndUTC { get => Get("End") is DateTime d ? d : None; set => SetUtc(value, "End"); }
        public string Location { get => S(); set => Set(value); }
        public string OptionalAttendees { get => S(); set => Set(value); }
        public string RequiredAttendees { get => S(); set => Set(value); }
        public string Companies { get => S(); set => Set(value); }
        // contact properties
        public DateTime Anniversary { get => D(); set => Set(value); }
        public DateTime Birthday { get => D(); set => Set(value); }
        public string AssistantName { get => S(); set => Set(value); }
        public string AssistantTelephoneNumber { get => S(); set => Set(value); }
        public string Business2TelephoneNumber { get => S(); set => Set(value); }
        public string BusinessAddress { get => S(); set => Set(value); }
        public string BusinessFaxNumber { get => S(); set => Set(value); }
        public string BusinessTelephoneNumber { get => S(); set => Set(value); }
        public string CallbackTelephoneNumber { get => S(); set => Set(value); }
        public string CarTelephoneNumber { get => S(); set => Set(value); }
        public string CompanyMainTelephoneNumber { get => S(); set => Set(value); }
        public string CompanyName { get => S(); set => Set(value); }
        public string Department { get => S(); set => Set(value); }
        public string Email1Address { get => S(); set => Set(value); }
        public string Email2Address { get => S(); set => Set(value); }
        public string Email3Address { get => S(); set => Set(value); }
        public string FirstName { get => S(); set => Set(value); }
        public string Home2TelephoneNumber { get => S(); set => Set(value); }
        public string HomeAddress { get => S(); set => Set(value); }
        public string HomeFaxNumber { get => S(); set => Set(value); }
        public string HomeTelephoneNumber { get => S(); set => Set(value); }
        public string IMAddress { get => S(); set => Set(value); }
        public string ISDNNumber { get => S(); set => Set(value); }
        public string InternetFreeBusyAddress { get => S(); set => Set(value); }
        public string JobTitle { get => S(); set => Set(value); }
        public string LastName { get => S(); set => Set(value); }
        public string ManagerName { get => S(); set => Set(value); }
        public string MobileTelephoneNumber { get => S(); set => Set(value); }
        public string NickName { get => S(); set => Set(value); }
        public string OfficeLocation { get => S(); set => Set(value); }
        public string OtherAddress { get => S(); set => Set(value); }
        public string OtherFaxNumber { get => S(); set => Set(value); }
        public string OtherTelephoneNumber { get => S(); set => Set(value); }
        public string PagerNumber { get => S(); set => Set(value); }
        public string PrimaryTelephoneNumber { get => S(); set => Set(value); }
        public string Profession { get => S(); set => Set(value); }
        public string RadioTelephoneNumber { get => S(); set => Set(value); }
        public string Spouse { get => S(); set => Set(value); }
        public string Suffix { get => S(); set => Set(value); }
        public string TTYTDDTelephoneNumber { get => S(); set => Set(value); }
        public string TelexNumber { get => S(); set => Set(value); }
        public string Title { get => S(); set => Set(value); }
        public string WebPage { get => S(); set => Set(value); }

        /// <summary>
        /// The GUID is ignored in this stub, so a name gives the same id whatever property set it
        /// belongs to, and a numeric id comes back as that number moved into the high word;
        /// Redemption maps the GUID together with the name or id to a named-property tag of the
        /// store.
        /// </summary>
        public int GetIDsFromNames(string GUID, object ID) => Tags.Id(ID);
        public object Fields(object PropTag) => Tags.Value(this, Convert.ToInt32(PropTag));
        /// <summary>
        /// Shows a plain dialog of subject and body in this stub, where Redemption opens the item
        /// in an Outlook inspector.
        /// </summary>
        public void Display(object Modal = null) => Dialogs.ShowItem(Subject, Body, Modal != null && !(Modal is Missing) && Convert.ToBoolean(Modal));

        public void Save()
        {
            if (Master != null) { Master.AddException(this); return; }
            WriteTo(St.FileOf(FolderId, EntryID));
            St.Saved(EntryID, FolderId);
        }

        /// <summary>
        /// DeleteFlags is ignored in this stub and the file is removed outright; Redemption uses
        /// the flags to choose between a soft delete, a hard delete and a move to Deleted Items.
        /// </summary>
        public void Delete(object DeleteFlags = null)
        {
            string f = St.FileOf(FolderId, EntryID);
            if (File.Exists(f)) File.Delete(f);
            St.Deleted(EntryID);
            System.Threading.Interlocked.Increment(ref MsgStore.Generation);
        }

        public RDOMail CopyTo(object DestFolder)
        {
            var c = Copy();
            c.FolderId = ((RDOFolder)DestFolder).Id;
            c.Save();
            return c;
        }

        public RDOMail Move(object DestFolder)
        {
            var c = CopyTo(DestFolder);
            Delete();
            return c;
        }

        // Files the mail in Sent Items and puts an unread copy into the Inbox of every profile of this
        // machine whose address is among To, CC and BCC, through the post office.
        public void Send()
        {
            var now = MsgStore.Stamp();
            P["Sent"] = true;
            P["SentOn"] = now;
            P["ReceivedTime"] = now;
            P["SenderName"] = St.UserName;
            P["SenderEmailAddress"] = St.Address;
            P["UnRead"] = false;
            // Only addresses registered in the post office of this machine receive anything in
            // this stub; Redemption submits the message to the account's transport, which reaches
            // outside addresses as well.
            foreach (var a in People(To + ";" + CC + ";" + BCC).Select(p => p[1]).Distinct(StringComparer.OrdinalIgnoreCase))
            {
                var c = Copy();
                c.P.Remove("BCC");
                c.P["UnRead"] = true;
                c.P["ReceivedByEmailAddress"] = a;
                St.Deliver(c, a);
            }
            Delete();
            FolderId = St.DefaultId("5");
            Save();
        }

        // "Name <address>" or "address" entries separated by ";" or ","; only those with an address.
        internal static IEnumerable<string[]> People(string s) =>
            (s ?? "").Split(';', ',').Select(r => r.Trim()).Select(r =>
            {
                int i = r.IndexOf('<'), j = r.IndexOf('>');
                string a = i >= 0 && j > i ? r.Substring(i + 1, j - i - 1).Trim() : r;
                return new[] { i > 0 ? r.Substring(0, i).Trim().Trim('"') : a, a };
            }).Where(p => p[1].Contains("@"));

        internal void AddException(RDOMail occurrence)
        {
            var lines = S("Rec.Exceptions").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries)
                .Where(l => !l.StartsWith(occurrence.Original.ToString("o") + "|")).ToList();
            lines.Add(occurrence.Original.ToString("o") + "|" + occurrence.StartUTC.ToString("o") + "|" + occurrence.EndUTC.ToString("o"));
            P["Rec.Exceptions"] = string.Join("\n", lines);
            Save();
        }
    }

    public class RDOAppointmentItem : RDOMail
    {
        internal RDOAppointmentItem() { }
        public bool AllDayEvent { get => B(); set => Set(value); }
        public DateTime Start { get => D(); set => Set(value); }
        public RDORecurrencePattern GetRecurrencePattern() => new RDORecurrencePattern(this);
    }

    public class RDOTaskItem : RDOMail
    {
        internal RDOTaskItem() { }
        public int ActualWork { get => I(); set => Set(value); }
        public string BillingInformation { get => S(); set => Set(value); }
        public DateTime DateCompleted { get => D(); set => Set(value); }
        public DateTime DueDate { get => D(); set => Set(value); }
        public string Mileage { get => S(); set => Set(value); }
        public string Owner { get => S(); set => Set(value); }
        public int PercentComplete { get => I(); set => Set(value); }
        public int Status { get => I(); set => Set(value); }
        public int TotalWork { get => I(); set => Set(value); }
        public RDORecurrencePattern GetRecurrencePattern() => new RDORecurrencePattern(this);
    }

    public class RDOJournalItem : RDOMail
    {
        internal RDOJournalItem() { }
        public DateTime Start { get => D(); set => Set(value); }
    }

    public class RDOPostItem : RDOMail
    {
        internal RDOPostItem() { }
    }

    public class RDOContactItem : RDOMail
    {
        internal RDOContactItem() { }
        public string FileAs { get => S(); set => Set(value); }
        public string MiddleName { get => S(); set => Set(value); }
        public string LastNameAndFirstName => LastName + (LastName != "" && FirstName != "" ? ", " : "") + FirstName;
    }

    // Members are kept as "Name <address>; ..." in the item.
    public class RDODistListItem : RDOMail
    {
        internal RDODistListItem() { }
        List<string[]> List => People(S("DLMembers")).ToList();
        public int MemberCount => List.Count;
        public int Count => MemberCount;
        public RDOAddressEntries Members => new RDOAddressEntries(List.Select(p => new RDOAddressEntry(p[0], p[1])).ToList());
        public RDORecipient GetMember(object Index) { var p = List[Convert.ToInt32(Index) - 1]; return new RDORecipient(p[0], p[1]); }
    }

    public class RDOAttachments : IEnumerable
    {
        readonly RDOMail m;
        internal RDOAttachments(RDOMail mail) { m = mail; }
        public int Count => m.Atts.Count;
        public RDOAttachment this[object Index] => m.Atts[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => m.Atts.ToList().GetEnumerator();

        // Source is a file path (read now, unless Type is by reference) or another attachment.
        public RDOAttachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            var a = Source is RDOAttachment s ? new RDOAttachment(m, s) : new RDOAttachment(m, (string)Source,
                Type == null || Type is Missing ? 1 : Convert.ToInt32(Type));
            if (Position != null && !(Position is Missing)) a.Position = Convert.ToInt32(Position);
            m.Atts.Add(a);
            return a;
        }
    }

    public class RDOAttachment
    {
        readonly RDOMail m;
        byte[] data;
        string b64;

        internal RDOAttachment(RDOMail mail, string path, int type)
        {
            m = mail;
            PathName = path;
            FileName = path.Substring(path.LastIndexOfAny(new[] { '/', '\\' }) + 1);
            Type = (rdoAttachmentType)type;
            if (type != (int)rdoAttachmentType.olByReference) data = File.ReadAllBytes(path);
        }

        internal RDOAttachment(RDOMail mail, RDOAttachment a)
        {
            m = mail;
            FileName = a.FileName; PathName = a.PathName; Type = a.Type; Position = a.Position; data = a.Data; b64 = a.b64;
        }

        internal RDOAttachment(RDOMail mail, XElement e)
        {
            m = mail;
            FileName = (string)e.Attribute("name");
            PathName = (string)e.Attribute("path");
            Type = (rdoAttachmentType)(int)e.Attribute("type");
            Position = (int)e.Attribute("position");
            b64 = e.Value.Length > 0 ? e.Value : null;
        }

        byte[] Data => data ?? (b64 == null ? null : data = Convert.FromBase64String(b64));
        internal int Length => data?.Length ?? (b64?.Length ?? 0) * 3 / 4;

        internal XElement ToXml() => new XElement("attachment", new XAttribute("name", FileName), new XAttribute("type", (int)Type),
            new XAttribute("position", Position), PathName == null ? null : new XAttribute("path", PathName), b64 ?? (data == null ? null : Convert.ToBase64String(data)));

        public string FileName { get; }
        public int Position { get; set; }
        public rdoAttachmentType Type { get; }
        public string PathName { get; }
        public void Delete() => m.Atts.Remove(this);
        public void SaveAsFile(string FileName) => File.WriteAllBytes(FileName, Data ?? File.ReadAllBytes(PathName));
    }

    // The pattern lives in its item as Rec.* properties and is saved with it.
    public class RDORecurrencePattern
    {
        readonly RDOMail m;
        internal RDORecurrencePattern(RDOMail mail) { m = mail; }
        int I([CallerMemberName] string k = null) => m.I("Rec." + k);
        bool B([CallerMemberName] string k = null) => m.B("Rec." + k);
        DateTime D([CallerMemberName] string k = null) => m.D("Rec." + k);
        void Set(object v, [CallerMemberName] string k = null) { m.Set(v, "Rec." + k); m.P["IsRecurring"] = true; }

        public int DayOfMonth { get => I(); set => Set(value); }
        public int DayOfWeekMask { get => I(); set => Set(value); }
        public int Duration { get => I(); set => Set(value); }
        public DateTime EndTime { get => D(); set => Set(value); }
        public int Instance { get => I(); set => Set(value); }
        public int Interval { get => I(); set => Set(value); }
        public int MonthOfYear { get => I(); set => Set(value); }
        public bool NoEndDate { get => B(); set => Set(value); }
        public int Occurrences { get => I(); set => Set(value); }
        public DateTime PatternEndDate { get => D(); set => Set(value); }
        public DateTime PatternStartDate { get => D(); set => Set(value); }
        public bool Regenerate { get => B(); set => Set(value); }
        public rdoRecurrenceType RecurrenceType { get => (rdoRecurrenceType)I(); set => Set((int)value); }
        public DateTime StartTime { get => D(); set => Set(value); }
        public RDOExceptions Exceptions => new RDOExceptions(m);
        /// <summary>
        /// A terse form of the pattern in this stub; Redemption gives a readable sentence
        /// describing the recurrence, as Outlook shows it.
        /// </summary>
        public string Description =>
            "Type " + (int)RecurrenceType + " every " + Interval + " from " + PatternStartDate.ToShortDateString() + " " + StartTime.ToShortTimeString() +
            " to " + EndTime.ToShortTimeString() + (NoEndDate ? "" : " until " + PatternEndDate.ToShortDateString());

        // The occurrence on that day; saving it records an exception in the series.
        public RDOAppointmentItem GetOccurence(DateTime StartDate)
        {
            var o = (RDOAppointmentItem)m.Copy();
            o.Master = m;
            o.Original = StartDate.Date;
            if (m.P.ContainsKey("Start"))
            {
                var shift = StartDate.Date - m.D("Start").Date;
                o.StartUTC = m.StartUTC + shift;
                if (m.P.ContainsKey("End")) o.EndUTC = m.EndUTC + shift;
            }
            return o;
        }
    }

    public class RDOExceptions
    {
        readonly RDOMail m;
        internal RDOExceptions(RDOMail mail) { m = mail; }
        public int Count => m.S("Rec.Exceptions").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).Length;
    }

    // The Safe*Item wrappers read through to the item they are given.
    public class SafeMailItem
    {
        public object Item { get; set; }
        public string Body => ((RDOMail)Item).Body;
        public string Subject => ((RDOMail)Item).Subject;
        [IndexerName("Fields")]
        public object this[int PropTag] => ((RDOMail)Item).Fields(PropTag);
    }

    public class SafeAppointmentItem
    {
        public object Item { get; set; }
        public int GetIDsFromNames(string GUID, object ID) => Tags.Id(ID);
    }

    public class SafeTaskItem
    {
        public object Item { get; set; }
        public int GetIDsFromNames(string GUID, object ID) => Tags.Id(ID);
    }

    public class SafeContactItem
    {
        public object Item { get; set; }
        public int GetIDsFromNames(string GUID, object ID) => Tags.Id(ID);
        public string FirstName => ((RDOMail)Item).FirstName;
        public string Email1Address => ((RDOMail)Item).Email1Address;
    }

    public class SafeContactItemClass : SafeContactItem { }
}
