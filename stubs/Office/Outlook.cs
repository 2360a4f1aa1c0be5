// Stand-in for the mail client's object model (Microsoft.Office.Interop.Outlook): the application,
// its stores and folders, compose windows (inspectors) and mail items, with the members the add-in
// calls and the few its host runner needs. Send raises the application's ItemSend; a mail that is
// not cancelled goes to the Sent Items folder and one line about it is printed.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public delegate void ApplicationEvents_11_ItemSendEventHandler(object Item, ref bool Cancel);
    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);
    public delegate void InspectorEvents_10_CloseEventHandler();

    public class Application
    {
        private readonly NameSpace session;

        public Application()
        {
            session = new NameSpace();
            Inspectors = new Inspectors(this);
        }

        public event ApplicationEvents_11_ItemSendEventHandler ItemSend;

        public Inspectors Inspectors { get; private set; }

        /// <summary>
        /// Ignores its argument and returns the one NameSpace for any string, whereas Outlook
        /// accepts only "MAPI".
        /// </summary>
        public NameSpace GetNamespace(string type) { return session; }

        public Inspector ActiveInspector() { return Inspectors.Active; }

        /// <summary>Host side: a new mail item belonging to this application.</summary>
        public MailItem CreateMailItem() { return new MailItem(this); }

        internal bool RaiseItemSend(object item)
        {
            bool cancel = false;
            var handler = ItemSend;
            if (handler != null) handler(item, ref cancel);
            return cancel;
        }
    }

    public class NameSpace
    {
        public NameSpace() { Folders = new Folders(); }
        public Folders Folders { get; private set; }
    }

    public class Folders : IEnumerable
    {
        private readonly List<MAPIFolder> items = new List<MAPIFolder>();

        public int Count { get { return items.Count; } }

        /// <summary>A 1-based number, or a folder name (ignoring case).</summary>
        public MAPIFolder this[object index]
        {
            get
            {
                if (index is string)
                {
                    var found = items.FirstOrDefault(f => string.Equals(f.Name, (string)index, StringComparison.OrdinalIgnoreCase));
                    if (found == null) throw new ArgumentException("No folder named " + index);
                    return found;
                }
                return items[Convert.ToInt32(index) - 1];
            }
        }

        /// <summary>
        /// The second argument is kept as a description. In Outlook the second argument of
        /// Folders.Add is the type of folder to create.
        /// </summary>
        public MAPIFolder Add(string name, string description = null)
        {
            var folder = new MAPIFolder { Name = name, Description = description };
            items.Add(folder);
            return folder;
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class MAPIFolder
    {
        public MAPIFolder() { Folders = new Folders(); Items = new List<object>(); }
        public string Name { get; set; }
        public string Description { get; set; }
        public Folders Folders { get; private set; }
        /// <summary>
        /// A plain zero-based list, not Outlook's Items collection, which counts from 1.
        /// </summary>
        public List<object> Items { get; private set; }
    }

    public class Explorer { }

    public class Attachment { }

    public class Inspectors : IEnumerable
    {
        private readonly Application application;
        private readonly List<Inspector> items = new List<Inspector>();

        internal Inspectors(Application application) { this.application = application; }

        public event InspectorsEvents_NewInspectorEventHandler NewInspector;

        public int Count { get { return items.Count; } }

        internal Inspector Active { get { return items.LastOrDefault(); } }

        /// <summary>Opens a window for the item and raises NewInspector.</summary>
        public Inspector Add(object item)
        {
            var inspector = new Inspector(this, item);
            items.Add(inspector);
            var handler = NewInspector;
            if (handler != null) handler(inspector);
            return inspector;
        }

        internal void Remove(Inspector inspector) { items.Remove(inspector); }

        public IEnumerator GetEnumerator() { return items.ToList().GetEnumerator(); }
    }

    public class Inspector
    {
        private readonly Inspectors owner;

        internal Inspector(Inspectors owner, object item)
        {
            this.owner = owner;
            CurrentItem = item;
            var mail = item as MailItem;
            if (mail != null) mail.Inspector = this;
        }

        public object CurrentItem { get; private set; }

        public event InspectorEvents_10_CloseEventHandler Close;

        /// <summary>Host side: the window closes.</summary>
        public void RaiseClose()
        {
            owner.Remove(this);
            var handler = Close;
            if (handler != null) handler();
        }
    }

    public class MailItem
    {
        private readonly Application application;
        internal readonly Dictionary<string, object> Properties = new Dictionary<string, object>();

        internal MailItem(Application application)
        {
            this.application = application;
            Recipients = new Recipients();
            PropertyAccessor = new PropertyAccessor(Properties, null);
            MessageClass = "IPM.Note";
            Subject = "";
            Body = "";
        }

        internal Inspector Inspector { get; set; }

        public string Subject { get; set; }
        public string Body { get; set; }
        public string MessageClass { get; set; }
        public Recipients Recipients { get; private set; }
        public PropertyAccessor PropertyAccessor { get; private set; }
        public bool Saved { get; private set; }
        public bool Sent { get; private set; }

        public string To { get { return Recipients.Text(OlMailRecipientType.olTo); } set { Recipients.SetText(OlMailRecipientType.olTo, value); } }
        public string CC { get { return Recipients.Text(OlMailRecipientType.olCC); } set { Recipients.SetText(OlMailRecipientType.olCC, value); } }
        public string BCC { get { return Recipients.Text(OlMailRecipientType.olBCC); } set { Recipients.SetText(OlMailRecipientType.olBCC, value); } }

        /// <summary>
        /// Only sets Saved, whereas Outlook also stores the item, and a new mail goes to the Drafts
        /// folder.
        /// </summary>
        public void Save() { Saved = true; }

        /// <summary>
        /// Unlike Outlook, recipients are not resolved before sending, so a name that cannot be
        /// resolved does not stop the send. Sent also becomes true at once and the mail goes
        /// straight into Sent Items, where Outlook first moves it to the Outbox.
        /// </summary>
        public void Send()
        {
            if (Sent) throw new InvalidOperationException("The item has already been sent.");
            if (Recipients.Count == 0) throw new InvalidOperationException("There must be at least one name in the To, Cc or Bcc box.");
            if (application.RaiseItemSend(this)) return;
            Sent = true;
            var sentItems = FindSentItems(application.GetNamespace("MAPI").Folders);
            if (sentItems != null) sentItems.Items.Add(this);
            Console.WriteLine("Sent \"{0}\" to: {1}; cc: {2}; bcc: {3}; class: {4}; {5}", Subject, To, CC, BCC, MessageClass,
                string.Join("; ", Properties.Select(p => ShortName(p.Key) + "=" + p.Value)));
            if (Inspector != null) Inspector.RaiseClose();
        }

        private static string ShortName(string schemaName)
        {
            var parts = schemaName.Split('/');
            return parts.Length > 1 ? parts[parts.Length - 2] : schemaName;
        }

        private static MAPIFolder FindSentItems(Folders folders)
        {
            foreach (MAPIFolder f in folders)
            {
                if (string.Equals(f.Name, "Sent Items", StringComparison.OrdinalIgnoreCase)) return f;
                var inner = FindSentItems(f.Folders);
                if (inner != null) return inner;
            }
            return null;
        }
    }

    public enum OlMailRecipientType { olOriginator = 0, olTo = 1, olCC = 2, olBCC = 3 }

    public class Recipients : IEnumerable
    {
        private readonly List<Recipient> items = new List<Recipient>();

        public int Count { get { return items.Count; } }

        public Recipient this[int index] { get { return items[index - 1]; } }

        public Recipient Add(string name) { return Add(name, OlMailRecipientType.olTo); }

        private Recipient Add(string name, OlMailRecipientType type)
        {
            var r = new Recipient(this, name.Trim(), type);
            items.Add(r);
            return r;
        }

        public void Remove(int index) { items.RemoveAt(index - 1); }

        public bool ResolveAll() { return items.All(r => r.Resolve()); }

        internal int IndexOf(Recipient r) { return items.IndexOf(r) + 1; }

        internal string Text(OlMailRecipientType type) { return string.Join("; ", items.Where(r => r.Type == (int)type).Select(r => r.Name)); }

        internal void SetText(OlMailRecipientType type, string value)
        {
            items.RemoveAll(r => r.Type == (int)type);
            foreach (var part in (value ?? "").Split(';', ','))
                if (part.Trim() != "") Add(part, type);
        }

        public IEnumerator GetEnumerator() { return items.ToList().GetEnumerator(); }
    }

    public class Recipient
    {
        private readonly Recipients owner;

        internal Recipient(Recipients owner, string name, OlMailRecipientType type)
        {
            this.owner = owner;
            Name = name;
            Type = (int)type;
            PropertyAccessor = new PropertyAccessor(new Dictionary<string, object>(), this);
        }

        public string Name { get; private set; }
        public int Type { get; set; }
        public bool Resolved { get; private set; }
        public int Index { get { return owner.IndexOf(this); } }

        /// <summary>The SMTP address: the name itself, or the part in angle brackets.</summary>
        public string Address
        {
            get
            {
                int open = Name.IndexOf('<'), close = Name.LastIndexOf('>');
                return open >= 0 && close > open ? Name.Substring(open + 1, close - open - 1).Trim() : Name;
            }
        }

        public PropertyAccessor PropertyAccessor { get; private set; }

        /// <summary>
        /// Resolved means only that the address contains "@", while Outlook resolves names against
        /// its address books.
        /// </summary>
        public bool Resolve()
        {
            Resolved = Address.Contains("@");
            return Resolved;
        }
    }

    public class PropertyAccessor
    {
        private const string SmtpAddress = "http://schemas.microsoft.com/mapi/proptag/0x39FE001E";
        private readonly Dictionary<string, object> values;
        private readonly Recipient recipient;

        internal PropertyAccessor(Dictionary<string, object> values, Recipient recipient)
        {
            this.values = values;
            this.recipient = recipient;
        }

        /// <summary>A property never set throws, as the mail client does.</summary>
        public object GetProperty(string SchemaName)
        {
            if (recipient != null && SchemaName == SmtpAddress) return recipient.Address;
            object value;
            if (!values.TryGetValue(SchemaName, out value)) throw new ArgumentException("The property \"" + SchemaName + "\" is unknown or cannot be found.");
            return value;
        }

        public void SetProperty(string SchemaName, object Value) { values[SchemaName] = Value; }
    }
}
