// Stands in for Redemption's address book and Outlook's item window (see Session.cs). The address
// book lists the profiles known to the post office; cancelling it throws, as the real one does.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace Redemption
{
    public class RDOAddressBook
    {
        readonly MsgStore St;
        internal RDOAddressBook(MsgStore st) { St = st; }

        /// <summary>
        /// Recipients, ForceResolution, RecipLists, CcLabel, BccLabel and ParentWindow are ignored,
        /// so the list starts empty and shows one set of entries, where Redemption presets the
        /// given recipients and shows up to three recipient lists.
        /// </summary>
        public RDORecipients ShowAddressBook(object Recipients = null, object Title = null, object OneAddress = null, object ForceResolution = null,
            object RecipLists = null, object ToLabel = null, object CcLabel = null, object BccLabel = null, object ParentWindow = null)
        {
            bool one = OneAddress is bool b && b;
            var people = St.Profiles().OrderBy(p => p[0], StringComparer.CurrentCultureIgnoreCase).ToList();
            var picked = Dialogs.Pick(people, Title as string, one, ToLabel as string);
            return new RDORecipients(picked.Select(i => new RDORecipient(people[i][0], people[i][1])).ToList());
        }
    }

    public class RDORecipients
    {
        readonly List<RDORecipient> list;
        internal RDORecipients(List<RDORecipient> l) { list = l; }
        public int Count => list.Count;
        public RDORecipient this[object Index] => list[Convert.ToInt32(Index) - 1];
    }

    public class RDORecipient
    {
        internal RDORecipient(string name, string address)
        {
            Name = name;
            Address = address;
            AddressEntry = new RDOAddressEntry(name, address);
            EntryID = "00000000" + string.Concat(Encoding.UTF8.GetBytes(address.ToLowerInvariant()).Select(x => x.ToString("X2")));
        }

        public RDOAddressEntry AddressEntry { get; }
        /// <summary>
        /// Always 0, a mail user, where Redemption reports the entry's own type, such as a
        /// distribution list.
        /// </summary>
        public rdoDisplayType DisplayType => 0;
        public string EntryID { get; }
        public string Address { get; }
        public string Name { get; }
    }

    internal static class Dialogs
    {
        // Returns the indexes of the chosen entries.
        internal static List<int> Pick(List<string[]> people, string title, bool one, string toLabel)
        {
            using (var f = new Form { Text = string.IsNullOrEmpty(title) ? "Address Book" : title, Width = 380, Height = 320, StartPosition = FormStartPosition.CenterScreen })
            {
                var list = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false, SelectionMode = one ? SelectionMode.One : SelectionMode.MultiExtended };
                list.Items.AddRange(people.Select(p => (object)(p[0] + " <" + p[1] + ">")).ToArray());
                var ok = new Button { Text = string.IsNullOrEmpty(toLabel) ? "OK" : toLabel, DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Bottom };
                list.DoubleClick += (s, e) => f.DialogResult = DialogResult.OK;
                f.Controls.AddRange(new Control[] { list, ok, cancel });
                f.AcceptButton = ok;
                f.CancelButton = cancel;
                if (f.ShowDialog() != DialogResult.OK) throw new COMException("The user cancelled the address book.", unchecked((int)0x80040113));
                return list.SelectedIndices.Cast<int>().ToList();
            }
        }

        internal static void ShowItem(string subject, string body, bool modal)
        {
            var f = new Form { Text = subject, Width = 520, Height = 400 };
            f.Controls.Add(new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, Text = body });
            if (modal) using (f) f.ShowDialog(); else f.Show();
        }
    }
}
