// Stand-in for the document-management client library: the enumerations that the add-in and the
// declaration libraries name. The numbers the add-in names (32, 55, 120, 141) keep their values.
namespace IManage
{
    public enum imObjectType
    {
        imFolder = 1,
        imCategory = 2,
        imSubscriptionFolder = 3,
        imFavoritesFolder = 4,
        imDatabase = 5,
        imSession = 6,
        imContainer = 32,
        imFolderShortcut = 55,
        imNewsFeed = 120,
        imWorkspace = 141,
    }

    public enum imFolderAttributeID
    {
        imFolderEmail = 1,
    }

    public enum AttributeID
    {
    }

    public enum imProfileAttributeID
    {
    }
}
