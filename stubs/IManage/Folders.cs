// Stand-in for the document-management server's client library: workspaces, folders, categories,
// shortcuts and the user's favourites and matters folders, each read from its element of the data
// file. The elements are workspace, folder, category, shortcut (target = the id of a workspace or
// folder of the same database), subscription, favorites and matters.
using System.Linq;
using System.Xml.Linq;

namespace IManage
{
    internal class Folder : IManWorkspace, IManFolderShortcut, IManFavoritesFolder, IManSubscriptionFolder, IManCategory
    {
        private static readonly string[] Kinds = { "workspace", "folder", "category", "shortcut", "subscription" };

        private readonly Session session;
        private XElement el;

        private Folder(Session session, XElement el) { this.session = session; this.el = el; }

        internal static bool IsFolder(XElement e) { return Kinds.Contains(e.Name.LocalName); }

        internal static IManFolder Wrap(Session session, XElement e) { return e == null ? null : new Folder(session, e); }

        private string Kind { get { return el.Name.LocalName; } }

        private string DatabaseName
        {
            get
            {
                var db = el.AncestorsAndSelf().FirstOrDefault(a => a.Name == "database" || a.Attribute("database") != null);
                return db == null ? "" : (string)db.Attribute(db.Name == "database" ? "name" : "database");
            }
        }

        public string Name
        {
            get
            {
                if (Kind == "shortcut" && el.Attribute("name") == null)
                {
                    var target = Resolve();
                    return target == null ? "" : target.Name;
                }
                return (string)el.Attribute("name") ?? "";
            }
        }

        public int FolderID { get { return (int?)el.Attribute("id") ?? 0; } }

        public string ObjectID { get { return session.ServerName + ":" + DatabaseName + ":" + FolderID; } }

        public IManObjectType ObjectType
        {
            get
            {
                imObjectType type;
                switch (Kind)
                {
                    case "workspace": type = imObjectType.imWorkspace; break;
                    case "category": type = imObjectType.imCategory; break;
                    case "shortcut": type = imObjectType.imFolderShortcut; break;
                    case "subscription":
                    case "matters": type = imObjectType.imSubscriptionFolder; break;
                    case "favorites": type = imObjectType.imFavoritesFolder; break;
                    default: type = imObjectType.imFolder; break;
                }
                return new ObjectTypeInfo { ObjectType = type };
            }
        }

        public string FullEmail
        {
            get
            {
                var email = (string)el.Attribute("email");
                if (string.IsNullOrEmpty(email)) return "";
                var domain = session.ItemByName("Email Domain");
                return email + "." + DatabaseName + "@" + (domain == null ? "" : domain.Value);
            }
        }

        public IManDatabase Database { get { return session.FindDatabase(DatabaseName); } }

        /// <summary>Workspaces and the favourites and matters folders are the root level.</summary>
        public bool IsRootLevelFolder { get { return Kind == "workspace" || Kind == "favorites" || Kind == "matters"; } }

        public IManFolder Parent { get { return IsRootLevelFolder || el.Parent == null ? null : Wrap(session, el.Parent); } }

        public IManWorkspace Workspace
        {
            get { return (IManWorkspace)Wrap(session, el.AncestorsAndSelf("workspace").FirstOrDefault()); }
        }

        public IManFolders SubFolders { get { return new FolderList(el.Elements().Where(IsFolder).Select(e => Wrap(session, e))); } }

        /// <summary>Reads the data file again and takes this object's element from it.</summary>
        public void Refresh()
        {
            session.Reload();
            if (session.Root == null) return;
            if (Kind == "favorites" || Kind == "matters")
            {
                el = session.Root.Element(Kind) ?? el;
                return;
            }
            var db = DatabaseName;
            el = session.Root.Descendants(el.Name).FirstOrDefault(e => (int?)e.Attribute("id") == FolderID && new Folder(session, e).DatabaseName == db) ?? el;
        }

        public object GetAttributeValueByID(int attributeID) { return (string)el.Attribute("attr" + attributeID) ?? ""; }

        public IManFolder Resolve()
        {
            int target;
            if (!int.TryParse((string)el.Attribute("target"), out target)) return null;
            var db = Database;
            return db == null ? null : db.GetFolder(target);
        }
    }
}
