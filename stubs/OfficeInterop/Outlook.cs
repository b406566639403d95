// Stand-in for the Office/Outlook interop: Microsoft.Office.Interop.Outlook (only what the add-in calls).
// Every Application shares one in-memory session (folders, mails, the explorer and its selection), so
// a host program fills it and the add-in's code reads and changes the same mails.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.Office.Core;

// The host gives the store and the mails it loads the same IDs at every start, as Outlook keeps them.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("OutlookHost")]

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }

    public enum OlItemType { olMailItem = 0 }

    public enum OlAttachmentType { olByValue = 1, olByReference = 4, olEmbeddeditem = 5, olOLE = 6 }

    public enum OlDefaultFolders { olFolderInbox = 6, olFolderDrafts = 16 }

    public delegate void ExplorerEvents_10_SelectionChangeEventHandler();

    public delegate void ExplorerEvents_10_FolderSwitchEventHandler();

    /// <summary>
    /// Mono's VB CreateObject("Outlook.Application") makes one: it looks for the class with that ProgId in the
    /// caller's assembly and the program's folder. (GetObject always fails on Mono; the add-in then calls CreateObject.)
    /// </summary>
    [System.Runtime.InteropServices.ProgId("Outlook.Application")]
    public class Application
    {
        private static NameSpace session;
        private static Explorer explorer;
        private static readonly object sync = new object();

        public NameSpace Session
        {
            get { lock (sync) { return session ?? (session = new NameSpace(this)); } }
        }

        public Explorer ActiveExplorer()
        {
            lock (sync) { return explorer ?? (explorer = new Explorer(Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox))); }
        }

        /// <summary>
        /// Type is ignored here, while Outlook accepts only "MAPI".
        /// </summary>
        public NameSpace GetNamespace(string Type) { return Session; }

        public object CreateItem(OlItemType ItemType)
        {
            return new MailItem(Session.GetDefaultFolder(OlDefaultFolders.olFolderDrafts));
        }
    }

    public class NameSpace
    {
        private readonly List<MAPIFolder> folders = new List<MAPIFolder>();

        internal NameSpace(Application app)
        {
            Application = app;
            StoreID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            // The session holds just these two folders, while an Outlook store also has the other
            // default folders, such as Sent Items.
            folders.Add(new MAPIFolder(this, "Inbox", OlDefaultFolders.olFolderInbox));
            folders.Add(new MAPIFolder(this, "Drafts", OlDefaultFolders.olFolderDrafts));
        }

        public Application Application { get; private set; }
        internal string StoreID { get; set; }

        /// <summary>Exchange directory entries the session knows (what GetExchangeUser finds).</summary>
        public List<ExchangeUser> ExchangeUsers { get; } = new List<ExchangeUser>();

        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType)
        {
            return folders.Find(f => f.FolderType == FolderType);
        }

        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null)
        {
            foreach (var folder in folders)
            {
                if (EntryIDStore is string && (string)EntryIDStore != "" && (string)EntryIDStore != folder.StoreID) continue;
                foreach (OutlookItem item in folder.Items)
                    if (item.EntryID == EntryIDItem) return item;
            }
            throw new COMExceptionStandIn("The message you specified cannot be found.");
        }

        public Recipient CreateRecipient(string RecipientName) { return new Recipient(this, RecipientName); }
    }

    /// <summary>Raised where Outlook raises a COMException.</summary>
    public class COMExceptionStandIn : System.Runtime.InteropServices.COMException
    {
        public COMExceptionStandIn(string message) : base(message) { }
    }

    public class MAPIFolder
    {
        internal MAPIFolder(NameSpace session, string name, OlDefaultFolders type)
        {
            Session = session;
            Name = name;
            FolderType = type;
            EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            Items = new Items(this);
        }

        internal OlDefaultFolders FolderType;
        public NameSpace Session { get; private set; }
        public string Name { get; set; }
        public string EntryID { get; private set; }
        public string StoreID { get { return Session.StoreID; } }
        public Items Items { get; private set; }
    }

    public class Items : IEnumerable
    {
        private readonly MAPIFolder folder;
        internal readonly List<OutlookItem> List = new List<OutlookItem>();

        internal Items(MAPIFolder folder) { this.folder = folder; }

        public int Count { get { return List.Count; } }

        /// <summary>
        /// A position out of range throws ArgumentOutOfRangeException from the list here, where
        /// Outlook raises a COMException.
        /// </summary>
        public object this[object Index] { get { return List[Convert.ToInt32(Index) - 1]; } }

        /// <summary>Creates an item in the folder: a MailItem, or a ReportItem for a "REPORT..." message class.</summary>
        public object Add(object Type = null)
        {
            OutlookItem item;
            if (Type is string && ((string)Type).StartsWith("REPORT", StringComparison.OrdinalIgnoreCase))
                item = new ReportItem(folder) { MessageClass = (string)Type };
            else
                item = new MailItem(folder);
            // The new item is put into the folder at once here; in Outlook an item from Items.Add
            // is stored only when Save is called.
            item.Save();
            return item;
        }

        public IEnumerator GetEnumerator() { return List.ToArray().GetEnumerator(); }
    }

    /// <summary>What Outlook's items share; MailItem and ReportItem build on it.</summary>
    public abstract class OutlookItem
    {
        private string htmlBody;

        internal OutlookItem(MAPIFolder folder)
        {
            Parent = folder;
            EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            Attachments = new Attachments();
            PropertyAccessor = new PropertyAccessor();
        }

        public object Parent { get; private set; }
        public string EntryID { get; internal set; }
        public string MessageClass { get; set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public OlBodyFormat BodyFormat { get; set; } = OlBodyFormat.olFormatPlain;
        public DateTime ReceivedTime { get; set; } = new DateTime(4501, 1, 1);
        public Attachments Attachments { get; private set; }
        public PropertyAccessor PropertyAccessor { get; private set; }
        public Inspector GetInspector { get { return new Inspector(this); } }

        /// <summary>Setting it makes the item HTML and its Body the text of the HTML, as Outlook does.</summary>
        public string HTMLBody
        {
            get { return htmlBody ?? "<html><body><pre>" + WebUtility.HtmlEncode(Body ?? "") + "</pre></body></html>"; }
            set
            {
                htmlBody = value;
                BodyFormat = OlBodyFormat.olFormatHTML;
                string text = Regex.Replace(value ?? "", @"<br\s*/?>|</p>|</div>", "\r\n", RegexOptions.IgnoreCase);
                Body = WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", ""));
            }
        }

        /// <summary>Stores the item in its folder (an item made by CreateItem is not in one until then).</summary>
        public void Save()
        {
            var items = ((MAPIFolder)Parent).Items.List;
            if (!items.Contains(this)) items.Add(this);
        }

        public void Delete() { ((MAPIFolder)Parent).Items.List.Remove(this); }

        /// <summary>Shows the item in a plain window.</summary>
        public void Display(object Modal = null)
        {
            var form = new Form { Text = Subject ?? "", Width = 640, Height = 480 };
            var box = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, Text = Describe() };
            form.Controls.Add(box);
            if (Modal is bool && (bool)Modal) form.ShowDialog(); else form.Show();
        }

        internal virtual string Describe()
        {
            var names = new List<string>();
            foreach (Attachment a in Attachments) names.Add(a.FileName);
            return "Subject: " + Subject + "\r\nAttachments: " + string.Join("; ", names) + "\r\n\r\n" + Body;
        }
    }

    public interface _MailItem
    {
        object Parent { get; }
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        string HTMLBody { get; set; }
        OlBodyFormat BodyFormat { get; set; }
        string To { get; set; }
        string CC { get; set; }
        DateTime ReceivedTime { get; }
        string SenderEmailAddress { get; }
        string SenderEmailType { get; }
        int InternetCodepage { get; set; }
        Attachments Attachments { get; }
        Recipients Recipients { get; }
        PropertyAccessor PropertyAccessor { get; }
        Inspector GetInspector { get; }
        void Display(object Modal = null);
        void Save();
    }

    public class MailItem : OutlookItem, _MailItem
    {
        internal MailItem(MAPIFolder folder) : base(folder)
        {
            MessageClass = "IPM.Note";
            Recipients = new Recipients(this);
        }

        public string To { get; set; }
        public string CC { get; set; }
        public string SenderName { get; set; }
        public string SenderEmailAddress { get; set; }
        public string SenderEmailType { get; set; } = "SMTP";
        public int InternetCodepage { get; set; } = 65001;
        public Recipients Recipients { get; private set; }

        internal override string Describe()
        {
            return "From: " + SenderEmailAddress + "\r\nTo: " + To + "\r\nCC: " + CC + "\r\nReceived: " + ReceivedTime + "\r\n" + base.Describe();
        }
    }

    public interface _ReportItem
    {
        object Parent { get; }
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        Attachments Attachments { get; }
    }

    public class ReportItem : OutlookItem, _ReportItem
    {
        internal ReportItem(MAPIFolder folder) : base(folder) { }
    }

    public class Inspector
    {
        internal Inspector(object item) { CurrentItem = item; }
        public object CurrentItem { get; private set; }
    }

    public class PropertyAccessor
    {
        private readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object GetProperty(string SchemaName)
        {
            object value;
            // Only values stored with SetProperty are found here; Outlook also reads the item's
            // own MAPI properties, such as its transport headers.
            if (values.TryGetValue(SchemaName, out value)) return value;
            throw new COMExceptionStandIn("The property \"" + SchemaName + "\" is unknown or cannot be found.");
        }

        public void SetProperty(string SchemaName, object Value) { values[SchemaName] = Value; }
    }

    public class Attachments : IEnumerable
    {
        private readonly List<Attachment> list = new List<Attachment>();

        public int Count { get { return list.Count; } }

        /// <summary>By 1-based position (a number, or a string holding one), else by file name.</summary>
        public Attachment this[object Index]
        {
            get
            {
                int i;
                if (Index is string && !int.TryParse((string)Index, out i))
                {
                    var found = list.Find(a => string.Equals(a.FileName, (string)Index, StringComparison.OrdinalIgnoreCase));
                    if (found == null) throw new COMExceptionStandIn("Cannot find attachment " + Index);
                    return found;
                }
                i = Convert.ToInt32(Index);
                if (i < 1 || i > list.Count) throw new COMExceptionStandIn("Array index out of bounds.");
                return list[i - 1];
            }
        }

        /// <summary>Attaches a copy of the file Source.</summary>
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            // Type and Position are ignored and every attachment is a by-value copy of the file's
            // bytes; Outlook uses Type for the kind of attachment and Position for its place in a
            // rich-text body.
            string path = (string)Source;
            var a = new Attachment(this, Path.GetFileName(path), File.ReadAllBytes(path));
            if (DisplayName is string) a.DisplayName = (string)DisplayName;
            list.Add(a);
            return a;
        }

        public void Remove(int Index) { list.RemoveAt(Index - 1); }

        internal int IndexOf(Attachment a) { return list.IndexOf(a) + 1; }

        public IEnumerator GetEnumerator() { return list.ToArray().GetEnumerator(); }
    }

    public class Attachment
    {
        private readonly Attachments owner;
        private readonly byte[] content;

        internal Attachment(Attachments owner, string fileName, byte[] content)
        {
            this.owner = owner;
            this.content = content;
            FileName = fileName;
            DisplayName = fileName;
        }

        public string FileName { get; private set; }
        public string DisplayName { get; set; }
        public OlAttachmentType Type { get { return OlAttachmentType.olByValue; } }
        public int Size { get { return content.Length; } }
        public int Index { get { return owner.IndexOf(this); } }

        public void SaveAsFile(string Path) { File.WriteAllBytes(Path, content); }
    }

    public class Recipients : IEnumerable
    {
        private readonly List<Recipient> list = new List<Recipient>();
        private readonly MailItem mail;

        internal Recipients(MailItem mail) { this.mail = mail; }

        public int Count { get { return list.Count; } }

        public Recipient this[object Index] { get { return list[Convert.ToInt32(Index) - 1]; } }

        /// <summary>Adds a To recipient.</summary>
        public Recipient Add(string Name)
        {
            var r = new Recipient(((MAPIFolder)mail.Parent).Session, Name);
            list.Add(r);
            mail.To = string.IsNullOrEmpty(mail.To) ? Name : mail.To + "; " + Name;
            return r;
        }

        public IEnumerator GetEnumerator() { return list.ToArray().GetEnumerator(); }
    }

    public class Recipient
    {
        internal Recipient(NameSpace session, string name)
        {
            Name = name;
            AddressEntry = new AddressEntry(session, name);
        }

        public string Name { get; private set; }
        public string Address { get { return AddressEntry.Address; } }
        public AddressEntry AddressEntry { get; private set; }
        /// <summary>
        /// Always true here; Outlook returns false when the name matches nothing in the address
        /// book.
        /// </summary>
        public bool Resolve() { return true; }
    }

    public class AddressEntry
    {
        private readonly NameSpace session;

        internal AddressEntry(NameSpace session, string address)
        {
            this.session = session;
            Address = address;
        }

        public string Address { get; private set; }

        /// <summary>The Exchange user with this address (or name), or Nothing for an address outside Exchange.</summary>
        public ExchangeUser GetExchangeUser()
        {
            return session.ExchangeUsers.Find(u => string.Equals(u.Address, Address, StringComparison.OrdinalIgnoreCase)
                                                 || string.Equals(u.Name, Address, StringComparison.OrdinalIgnoreCase));
        }
    }

    public class ExchangeUser
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public string PrimarySmtpAddress { get; set; }
    }

    public class Selection : IEnumerable
    {
        private readonly List<object> list;

        internal Selection(List<object> items) { list = new List<object>(items); }

        public int Count { get { return list.Count; } }

        public object this[object Index] { get { return list[Convert.ToInt32(Index) - 1]; } }

        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public interface _Explorer
    {
        CommandBars CommandBars { get; }
        Selection Selection { get; }
        MAPIFolder CurrentFolder { get; set; }
    }

    public class Explorer : _Explorer
    {
        private readonly List<object> selected = new List<object>();
        private MAPIFolder folder;

        internal Explorer(MAPIFolder folder)
        {
            this.folder = folder;
            CommandBars = new CommandBars();
            CommandBars.Add("Standard");
        }

        public event ExplorerEvents_10_SelectionChangeEventHandler SelectionChange;
        public event ExplorerEvents_10_FolderSwitchEventHandler FolderSwitch;

        public CommandBars CommandBars { get; private set; }

        public Selection Selection { get { return new Selection(selected); } }

        /// <summary>Switching folders raises FolderSwitch, then clears the selection.</summary>
        public MAPIFolder CurrentFolder
        {
            get { return folder; }
            set
            {
                folder = value;
                FolderSwitch?.Invoke();
                ClearSelection();
            }
        }

        public void AddToSelection(object Item)
        {
            selected.Add(Item);
            SelectionChange?.Invoke();
        }

        public void RemoveFromSelection(object Item)
        {
            selected.Remove(Item);
            SelectionChange?.Invoke();
        }

        public void ClearSelection()
        {
            selected.Clear();
            SelectionChange?.Invoke();
        }
    }
}
