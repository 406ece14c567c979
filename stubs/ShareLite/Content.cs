// Stands in for the ShareLite engine's item transfer (see Engine.cs): an item's content as it
// travels in a storage file, read from and written to the mail store through the Redemption
// stand-in's object model. <p name="Property">value</p> for each property the model lets one set
// (values in invariant form, times in UTC, defaults left out), <recurrence> with the pattern's,
// and <attachment name=".." position="..">base64</attachment>.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using Redemption;

namespace ShareLite
{
    internal static class Content
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly DateTime None = new DateTime(4501, 1, 1);

        internal static XElement Read(RDOMail m)
        {
            var x = new XElement("item", Props(m));
            if (m.IsRecurring && Pattern(m) is object rec) x.Add(new XElement("recurrence", Props(rec)));
            x.Add(Attachments(m));
            return x;
        }

        // The state compared with the one last sent.
        internal static string Hash(XElement item)
        {
            var text = string.Join("\n", item.Elements().Select(e => e.ToString(SaveOptions.DisableFormatting)));
            using (var sha = SHA1.Create())
                return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(text))).Replace("-", "");
        }

        internal static string Class(XElement item) => Value(item, "MessageClass");

        static string Value(XElement item, string name) => item.Elements("p").FirstOrDefault(e => (string)e.Attribute("name") == name)?.Value;

        // A received property by MAPI tag, for the tags the library asks for.
        internal static object Property(XElement item, int tag)
        {
            switch ((int)((uint)tag >> 16))
            {
                case 0x0037: return Value(item, "Subject");
                case 0x1000: return Value(item, "Body");
                case 0x001A: return Value(item, "MessageClass");
            }
            return null;
        }

        internal static void Apply(RDOMail m, XElement item)
        {
            Set(m, item.Elements("p"));
            if (item.Element("recurrence") is XElement rec && Pattern(m) is object pattern) Set(pattern, rec.Elements("p"));
            var atts = item.Elements("attachment").ToList();
            if (Hash(new XElement("a", atts)) == Hash(new XElement("a", Attachments(m)))) return;
            foreach (RDOAttachment a in m.Attachments) a.Delete();
            foreach (var a in atts)
            {
                string dir = Path.Combine(Path.GetTempPath(), "sharelite-" + Guid.NewGuid().ToString("N")), file = Path.Combine(dir, (string)a.Attribute("name"));
                Directory.CreateDirectory(dir);
                File.WriteAllBytes(file, Convert.FromBase64String(a.Value));
                m.Attachments.Add(file, 1, (int)a.Attribute("position"));
                Directory.Delete(dir, true);
            }
        }

        static object Pattern(RDOMail m) => m.GetType().GetMethod("GetRecurrencePattern")?.Invoke(m, null);

        static IEnumerable<XElement> Attachments(RDOMail m)
        {
            var list = new List<XElement>();
            foreach (RDOAttachment a in m.Attachments)
            {
                string tmp = Path.GetTempFileName();
                try
                {
                    a.SaveAsFile(tmp);
                    list.Add(new XElement("attachment", new XAttribute("name", a.FileName), new XAttribute("position", a.Position), Convert.ToBase64String(File.ReadAllBytes(tmp))));
                }
                catch (Exception e) when (e is IOException || e is ArgumentException) { }   // a linked file that is gone
                finally { File.Delete(tmp); }
            }
            return list;
        }

        // The properties the object model reads and sets; whether the item is read is the user's own.
        static IEnumerable<PropertyInfo> Settable(Type t) =>
            t.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanRead && p.GetSetMethod() != null && p.GetIndexParameters().Length == 0 && p.Name != "UnRead")
                .Where(p => p.PropertyType == typeof(string) || p.PropertyType == typeof(int) || p.PropertyType == typeof(bool)
                    || p.PropertyType == typeof(DateTime) || p.PropertyType == typeof(double) || p.PropertyType.IsEnum)
                .OrderBy(p => p.Name, StringComparer.Ordinal);

        static IEnumerable<XElement> Props(object o) =>
            Settable(o.GetType()).Select(p => (p.Name, v: Text(p.GetValue(o)))).Where(t => t.v != null).Select(t => new XElement("p", new XAttribute("name", t.Name), t.v));

        // Null for an empty, zero, false or missing (4501-01-01) value.
        static string Text(object v)
        {
            switch (v)
            {
                case null: return null;
                case string s: return s.Length == 0 ? null : s;
                case bool b: return b ? "true" : null;
                case DateTime d: return d >= None ? null : d.ToUniversalTime().ToString("o", Inv);
                case double x: return x == 0 ? null : x.ToString("R", Inv);
                default: int n = Convert.ToInt32(v, Inv); return n == 0 ? null : n.ToString(Inv);
            }
        }

        // Sets what differs; a property left out of the item takes its empty value.
        static void Set(object o, IEnumerable<XElement> props)
        {
            var given = props.ToDictionary(e => (string)e.Attribute("name"), e => e.Value);
            foreach (var p in Settable(o.GetType()))
            {
                given.TryGetValue(p.Name, out var s);
                if (Text(p.GetValue(o)) == s) continue;
                var t = p.PropertyType;
                if (s == null && t == typeof(DateTime) && p.Name.EndsWith("UTC")) continue;   // StartUTC, EndUTC: would store the 4501 date
                p.SetValue(o, t == typeof(string) ? s ?? ""
                    : t == typeof(bool) ? s != null
                    : t == typeof(DateTime) ? (s == null ? None : DateTime.Parse(s, Inv, DateTimeStyles.RoundtripKind))
                    : t == typeof(double) ? (s == null ? 0 : double.Parse(s, Inv))
                    : t.IsEnum ? Enum.ToObject(t, s == null ? 0 : int.Parse(s, Inv))
                    : (object)(s == null ? 0 : int.Parse(s, Inv)));
            }
        }
    }
}
