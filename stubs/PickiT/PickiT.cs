// Stand-in for the Java library com.hbisoft.pickit (PickiT and PickiTCallbacks), which can't be had here; written from what the TalviLin binding shows.
using System;
using System.IO;
using System.Threading.Tasks;
using Android.Content;
using Android.Runtime;

namespace com.hbisoft.pickit
{
    /// <summary>
    /// This stub's interface declares no methods, unlike the library's PickiTCallbacks, which
    /// declares the listener callbacks (PickiTonUriReturned, PickiTonStartListener,
    /// PickiTonProgressUpdate, PickiTonCompleteListener); here they are reached only by name and
    /// signature through Call.
    /// </summary>
    [Register ("com/hbisoft/pickit/PickiTCallbacks")]
    public interface PickiTCallbacks
    {
    }

    /// <summary>
    /// Resolves a Uri to a readable file path and reports through the listener: a local file at
    /// once; content that a provider serves after copying it into the cache folder, the way an
    /// AsyncTask does (start, progress 0..100, then completion).
    /// </summary>
    [Register ("com/hbisoft/pickit/PickiT")]
    public class PickiT : JavaObject
    {
        const string Folder = "Temp";
        const string DriveAuthority = "com.google.android.apps.docs.storage";
        const string Complete = "(Ljava/lang/String;ZZZLjava/lang/String;)V";
        const string PostExecute = "(Ljava/lang/String;ZZLjava/lang/String;)V";

        JavaObject context, listener;
        volatile bool cancelled;

        static JavaString Str (string s) => s == null ? null : new JavaString (s);

        static Context Host (JavaObject context) => (Context) context.Peer;

        [Register ("<init>", "(Landroid/content/Context;Lcom/hbisoft/pickit/PickiTCallbacks;Landroid/app/Activity;)V", "")]
        void Init (JavaObject context, JavaObject listener, JavaObject activity)
        {
            this.context = context;
            this.listener = listener;
        }

        [Register ("getPath", "(Landroid/net/Uri;I)V", "")]
        void GetPath (JavaObject uri, int apiLevel)
        {
            var u = (Android.Net.Uri) uri.Peer;
            // The apiLevel argument is ignored and every content Uri is copied into the cache,
            // unlike the library, which uses the API level and first tries to resolve a local
            // provider's Uri to a real path, copying only when it can't.
            if (u.Scheme == "content") {
                Copy (u);
                return;
            }
            var path = u.Scheme == "file" ? u.Path : null;
            bool ok = path != null && File.Exists (path);
            var reason = ok ? "" : path == null ? "Not a file or content Uri: " + u : "File not found: " + path;
            listener.Call ("PickiTonCompleteListener", Complete, Str (path), false, false, ok, Str (reason));
        }

        void Copy (Android.Net.Uri uri)
        {
            cancelled = false;
            Call ("PickiTonPreExecute", "()V");
            var dir = Path.Combine (Host (context).CacheDir, Folder);
            var resolver = Host (context).ContentResolver;
            bool drive = uri.Authority == DriveAuthority;
            Task.Run (() => {
                string path = null, reason = "";
                try {
                    using var input = resolver.OpenInputStream (uri);
                    Directory.CreateDirectory (dir);
                    path = Path.Combine (dir, string.IsNullOrEmpty (uri.LastPathSegment) ? "content" : uri.LastPathSegment);
                    using (var output = File.Create (path)) {
                        long length = input.Length, done = 0;
                        int shown = 0;
                        Call ("PickiTonProgressUpdate", "(I)V", 0);
                        var buffer = new byte [8192];
                        for (int n; !cancelled && (n = input.Read (buffer)) > 0;) {
                            output.Write (buffer, 0, n);
                            done += n;
                            int p = (int) (done * 100 / length);
                            if (p != shown)
                                Call ("PickiTonProgressUpdate", "(I)V", shown = p);
                        }
                    }
                    if (cancelled) {
                        File.Delete (path);
                        path = null;
                        reason = "Cancelled";
                    }
                } catch (IOException e) {
                    path = null;
                    reason = e.Message;
                }
                Call ("PickiTonPostExecute", PostExecute, Str (path), drive, reason == "", Str (reason));
            });
        }

        [Register ("PickiTonPreExecute", "()V", "")]
        void OnPreExecute () => listener.Call ("PickiTonStartListener", "()V");

        [Register ("PickiTonProgressUpdate", "(I)V", "")]
        void OnProgressUpdate (int progress) => listener.Call ("PickiTonProgressUpdate", "(I)V", progress);

        /// <summary>A copied file came from Drive or, otherwise, from a provider the library doesn't know.</summary>
        [Register ("PickiTonPostExecute", PostExecute, "")]
        void OnPostExecute (JavaObject path, bool wasDriveFile, bool wasSuccessful, JavaObject reason) =>
            listener.Call ("PickiTonCompleteListener", Complete, path, wasDriveFile, !wasDriveFile, wasSuccessful, reason);

        [Register ("PickiTonUriReturned", "()V", "")]
        void OnUriReturned () => listener.Call ("PickiTonUriReturned", "()V");

        [Register ("cancelTask", "()V", "")]
        void CancelTask () => cancelled = true;

        [Register ("wasLocalFileSelected", "(Landroid/net/Uri;)Z", "")]
        bool WasLocalFileSelected (JavaObject uri) => ((Android.Net.Uri) uri.Peer).Scheme == "file";

        [Register ("deleteTemporaryFile", "(Landroid/content/Context;)V", "")]
        void DeleteTemporaryFile (JavaObject context)
        {
            var dir = Path.Combine (Host (context).CacheDir, Folder);
            if (Directory.Exists (dir))
                Directory.Delete (dir, true);
        }
    }
}
