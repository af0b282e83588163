// Stand-in for the Android host: an immutable URI reference (file:// and content:// here).
using Android.Runtime;

namespace Android.Net
{
    [Register ("android/net/Uri", DoNotGenerateAcw = true)]
    public sealed class Uri : Java.Lang.Object
    {
        readonly string text;
        readonly System.Uri parsed;

        Uri (string text)
        {
            this.text = text;
            System.Uri.TryCreate (text, System.UriKind.Absolute, out parsed);
        }

        public static Uri Parse (string uriString) => new Uri (uriString);

        public string Scheme => parsed?.Scheme;
        public string Authority => parsed?.Authority;
        public string Path => parsed == null ? null : System.Uri.UnescapeDataString (parsed.AbsolutePath);
        /// <summary>
        /// A trailing slash gives "" here; Android skips empty segments and returns the one before.
        /// </summary>
        public string LastPathSegment => System.IO.Path.GetFileName (Path);

        public override string ToString () => text;
    }
}
