// Stand-in for Silverlight's IsolatedStorageFile.GetUserStoreForApplication/GetUserStoreForSite: the
// desktop methods of those names need a ClickOnce identity (or are unsupported), so the application
// store is the user's store for the assembly, and the site store the user's store for domain and assembly.
namespace System.IO.IsolatedStorage
{
    public static class SilverlightIsolatedStorageFile
    {
        public static IsolatedStorageFile GetUserStoreForApplication()
        {
            return IsolatedStorageFile.GetStore(IsolatedStorageScope.User | IsolatedStorageScope.Assembly, null, null);
        }

        public static IsolatedStorageFile GetUserStoreForSite()
        {
            return IsolatedStorageFile.GetStore(IsolatedStorageScope.User | IsolatedStorageScope.Domain | IsolatedStorageScope.Assembly, null, null);
        }
    }
}
