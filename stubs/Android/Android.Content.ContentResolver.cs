// Stand-in for the Android host: serves content:// Uris from files that the host registers with Serve.
using System.Collections.Generic;
using System.IO;

namespace Android.Content
{
    public class ContentResolver
    {
        readonly Dictionary<string, string> served = new ();

        /// <summary>Stand-in only: a content provider serves this file under the Uri.</summary>
        public void Serve (Android.Net.Uri uri, string file) => served [uri.ToString ()] = file;

        public Stream OpenInputStream (Android.Net.Uri uri) =>
            served.TryGetValue (uri.ToString (), out var file) ? File.OpenRead (file) : throw new FileNotFoundException ("No content provider serves " + uri);
    }
}
