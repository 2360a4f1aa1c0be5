// Stand-in for the document-management client library: the object-model interfaces that the
// add-in calls, with only the members it uses.
using System.Collections;

namespace IManage
{
    public interface IManObjectType { imObjectType ObjectType { get; } }

    public interface ManDMS
    {
        IManSessions Sessions { get; }
        void Close();
        IManFolderSearchParameters CreateFolderSearchParameters();
        object GetObjectByID(string id);
    }

    public interface IManSessions : IEnumerable
    {
        int Count { get; }
        IManSession Add(string serverName);
        IManSession ItemByIndex(int index);
    }

    public interface IManSession
    {
        string ServerName { get; }
        bool Connected { get; }
        void Login(string userID, string password);
        void TrustedLogin();
        void Logout();
        IManConfiguration ConfigurationData { get; }
        IManDatabases Databases { get; }
        IManWorkArea WorkArea { get; }
    }

    public interface NRTSession : IManSession { }

    public interface IManConfiguration { IManConfigurationItem ItemByName(string name); }
    public interface IManConfigurationItem { string Name { get; } string Value { get; } }

    public interface IManDatabases : IEnumerable
    {
        int Count { get; }
        IManDatabase ItemByIndex(int index);
    }

    public interface IManDatabase
    {
        string Name { get; }
        IManSession Session { get; }
        IManFolder GetFolder(int folderID);
    }

    public interface IManWorkArea
    {
        IManFavoritesFolder FavoritesFolder { get; }
        IManSubscriptionFolder SubscriptionFolder { get; }
        IManFolders SearchFolders(IManStrings databases, IManFolderSearchParameters parameters);
    }

    public interface IManFolders : IEnumerable
    {
        int Count { get; }
        IManFolder ItemByIndex(int index);
        void Refresh();
        void Sort(FolderSortClass sorter);
    }

    public interface IManFolder
    {
        string Name { get; }
        string ObjectID { get; }
        IManObjectType ObjectType { get; }
        int FolderID { get; }
        string FullEmail { get; }
        IManDatabase Database { get; }
        bool IsRootLevelFolder { get; }
        IManFolder Parent { get; }
        IManWorkspace Workspace { get; }
        IManFolders SubFolders { get; }
        void Refresh();
    }

    public interface IManWorkspace : IManFolder { object GetAttributeValueByID(int attributeID); }
    public interface IManFolderShortcut : IManFolder { IManFolder Resolve(); }
    public interface IManFavoritesFolder : IManFolder { }
    public interface IManSubscriptionFolder : IManFolder { }
    public interface IManCategory : IManFolder { }
    public interface IManHistoryFolder : IManFolder { }
    public interface IManVault : IManFolder { }

    public interface IManStrings : IEnumerable
    {
        int Count { get; }
        void Add(string value);
    }

    public interface IManFolderSearchParameters
    {
        void Add(imFolderAttributeID attribute, string value);
    }
}
