// Stand-in for the Android host: an app context with its own cache folder and content resolver.
using System.IO;
using Android.Runtime;

namespace Android.Content
{
    [Register ("android/content/Context", DoNotGenerateAcw = true)]
    public class Context : Java.Lang.Object
    {
        public Context ()
        {
            CacheDir = Directory.CreateTempSubdirectory ("cache-").FullName;
        }

        /// <summary>The app's cache folder (a Java.IO.File on a device; its path here).</summary>
        public string CacheDir { get; }

        public ContentResolver ContentResolver { get; } = new ContentResolver ();
    }
}
