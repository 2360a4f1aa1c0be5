// Stand-in for the document-management server's client library (ManDMSClass and the objects it
// hands out). Everything is read from an XML data file: the path in the environment variable
// ENHANCEDEMM_DMS_DATA, or dms-data.xml beside this assembly. See sample-dms.xml for its form.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace IManage
{
    public static class DmsData
    {
        public static string FilePath
        {
            get
            {
                var path = Environment.GetEnvironmentVariable("ENHANCEDEMM_DMS_DATA");
                if (string.IsNullOrEmpty(path))
                    path = Path.Combine(Path.GetDirectoryName(typeof(DmsData).Assembly.Location), "dms-data.xml");
                return path;
            }
        }

        public static XElement Load() { return XDocument.Load(FilePath).Root; }

        internal static bool Same(string a, string b) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }
    }

    public class ManDMSClass : ManDMS
    {
        private readonly SessionList sessions = new SessionList();

        public IManSessions Sessions { get { return sessions; } }

        public void Close() { sessions.Clear(); }

        public IManFolderSearchParameters CreateFolderSearchParameters() { return new FolderSearchParameters(); }

        /// <summary>Ids have the form server:database:number, as ObjectID gives them.</summary>
        public object GetObjectByID(string id)
        {
            var parts = (id ?? "").Split(':');
            if (parts.Length != 3) return null;
            foreach (Session s in sessions)
            {
                if (!s.Connected || !DmsData.Same(s.ServerName, parts[0])) continue;
                var db = s.FindDatabase(parts[1]);
                int number;
                if (db != null && int.TryParse(parts[2], out number)) return db.GetFolder(number);
            }
            return null;
        }
    }

    internal class SessionList : IManSessions
    {
        private readonly List<IManSession> items = new List<IManSession>();
        public int Count { get { return items.Count; } }
        public IManSession Add(string serverName) { var s = new Session(serverName); items.Add(s); return s; }
        public IManSession ItemByIndex(int index) { return items[index - 1]; }
        public void Clear() { items.Clear(); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    internal class Session : NRTSession, IManConfiguration, IManDatabases, IManWorkArea
    {
        internal XElement Root;

        public Session(string serverName) { ServerName = serverName; }

        public string ServerName { get; private set; }
        public bool Connected { get; private set; }

        private bool ServerKnown(XElement root) { return DmsData.Same((string)root.Attribute("server"), ServerName); }

        public void Login(string userID, string password)
        {
            var root = DmsData.Load();
            Connected = ServerKnown(root) && root.Elements("account").Any(a =>
                DmsData.Same((string)a.Attribute("user"), userID) && (string)a.Attribute("password") == password);
            Root = Connected ? root : null;
        }

        public void TrustedLogin()
        {
            var root = DmsData.Load();
            Connected = ServerKnown(root) && (bool?)root.Attribute("trustedLogin") == true;
            Root = Connected ? root : null;
        }

        public void Logout() { Connected = false; Root = null; }

        internal void Reload() { if (Connected) Root = DmsData.Load(); }

        private void Check() { if (!Connected) throw new InvalidOperationException("The session is not logged in."); }

        public IManConfiguration ConfigurationData { get { Check(); return this; } }

        public IManConfigurationItem ItemByName(string name)
        {
            var el = Root.Elements("config").FirstOrDefault(c => DmsData.Same((string)c.Attribute("name"), name));
            return el == null ? null : new ConfigItem { Name = name, Value = (string)el.Attribute("value") };
        }

        public IManDatabases Databases { get { Check(); return this; } }
        private List<Database> DatabaseList { get { return Root.Elements("database").Select(d => new Database(this, (string)d.Attribute("name"))).ToList(); } }
        public int Count { get { return DatabaseList.Count; } }
        public IManDatabase ItemByIndex(int index) { return DatabaseList[index - 1]; }
        public IEnumerator GetEnumerator() { return DatabaseList.GetEnumerator(); }
        internal Database FindDatabase(string name) { return DatabaseList.FirstOrDefault(d => DmsData.Same(d.Name, name)); }

        /// <summary>The data file's element of the named database, or null.</summary>
        internal XElement DatabaseElement(string name)
        {
            return Root.Elements("database").FirstOrDefault(d => DmsData.Same((string)d.Attribute("name"), name));
        }

        public IManWorkArea WorkArea { get { Check(); return this; } }
        public IManFavoritesFolder FavoritesFolder { get { return (IManFavoritesFolder)Folder.Wrap(this, Root.Element("favorites")); } }
        public IManSubscriptionFolder SubscriptionFolder { get { return (IManSubscriptionFolder)Folder.Wrap(this, Root.Element("matters")); } }

        public IManFolders SearchFolders(IManStrings databases, IManFolderSearchParameters parameters)
        {
            var found = new List<IManFolder>();
            var p = (FolderSearchParameters)parameters;
            foreach (string name in databases)
            {
                var db = DatabaseElement(name);
                if (db == null) continue;
                found.AddRange(db.Descendants().Where(e => Folder.IsFolder(e) && p.Matches(e)).Select(e => Folder.Wrap(this, e)));
            }
            return new FolderList(found);
        }
    }

    internal class ConfigItem : IManConfigurationItem
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }

    internal class Database : IManDatabase
    {
        private readonly Session session;
        public Database(Session session, string name) { this.session = session; Name = name; }
        public string Name { get; private set; }
        public IManSession Session { get { return session; } }

        public IManFolder GetFolder(int folderID)
        {
            var db = session.DatabaseElement(Name);
            var el = db == null ? null : db.Descendants().FirstOrDefault(e => Folder.IsFolder(e) && (int?)e.Attribute("id") == folderID);
            return el == null ? null : Folder.Wrap(session, el);
        }
    }

    internal class FolderList : IManFolders
    {
        private readonly List<IManFolder> items;
        public FolderList(IEnumerable<IManFolder> items) { this.items = items.ToList(); }
        public int Count { get { return items.Count; } }
        public IManFolder ItemByIndex(int index) { return items[index - 1]; }
        /// <summary>
        /// Does nothing in this stub, so the list keeps the folders it was built with. The
        /// library's folder collection reloads itself from the server.
        /// </summary>
        public void Refresh() { }
        public void Sort(FolderSortClass sorter) { items.Sort(sorter); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    /// <summary>Orders folders by name, ignoring case.</summary>
    public class FolderSortClass : IComparer<IManFolder>
    {
        public int Compare(IManFolder x, IManFolder y) { return string.Compare(x.Name, y.Name, StringComparison.OrdinalIgnoreCase); }
    }

    public class ManStringsClass : IManStrings
    {
        private readonly List<string> items = new List<string>();
        public int Count { get { return items.Count; } }
        public void Add(string value) { items.Add(value); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    internal class FolderSearchParameters : IManFolderSearchParameters
    {
        private readonly Dictionary<imFolderAttributeID, string> values = new Dictionary<imFolderAttributeID, string>();
        public void Add(imFolderAttributeID attribute, string value) { values[attribute] = value; }

        /// <summary>
        /// Only the email parameter takes part. Any other attribute passed to Add is stored but
        /// does not narrow the search, unlike the library's folder search.
        /// </summary>
        public bool Matches(XElement folder)
        {
            string email;
            return !values.TryGetValue(imFolderAttributeID.imFolderEmail, out email) || DmsData.Same((string)folder.Attribute("email"), email);
        }
    }

    internal class ObjectTypeInfo : IManObjectType
    {
        public imObjectType ObjectType { get; set; }
    }
}
