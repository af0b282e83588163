// The host's part: makes a Context, a listener, a local and a provider Uri, and runs getPath and
// wasLocalFileSelected through the TalviLin binding, printing what comes back.
using System;
using System.IO;
using System.Threading;
using Android.App;
using Com.Hbisoft.Pickit;
using Uri = Android.Net.Uri;

var activity = new Activity ();
var listener = new Listener ();
var pickit = new PickiT (activity, listener, activity);

var localFile = Path.Combine (activity.CacheDir, "notes.txt");
File.WriteAllText (localFile, "A file on the device.\n");
var local = Uri.Parse ("file://" + localFile);

// Serves 40000 zero bytes under a content Uri, so getPath has to copy them through the content
// resolver because there is no local path to find.
var servedFile = Path.GetTempFileName ();
File.WriteAllBytes (servedFile, new byte [40000]);
var content = Uri.Parse ("content://com.example.documents/document/report.pdf");
activity.ContentResolver.Serve (content, servedFile);

foreach (var uri in new [] { local, content }) {
    Console.WriteLine ($"getPath {uri}");
    pickit.GetPath (uri, 30);
    // Waits for the completion callback before moving to the next Uri. The AutoResetEvent clears
    // itself on each wait, so the second Uri cannot run ahead on the first one's signal.
    listener.Done.WaitOne ();
}
Console.WriteLine ($"wasLocalFileSelected {local}: {pickit.WasLocalFileSelected (local)}");
Console.WriteLine ($"wasLocalFileSelected {content}: {pickit.WasLocalFileSelected (content)}");

// Removes the copy that getPath made for the provider Uri; the cache folder and the served file
// are then deleted by hand.
pickit.DeleteTemporaryFile (activity);
Directory.Delete (activity.CacheDir, true);
File.Delete (servedFile);

class Listener : Java.Lang.Object, IPickiTCallbacks
{
    /// <summary>
    /// Starts unsignalled and is set only by the completion callback.
    /// </summary>
    public readonly AutoResetEvent Done = new (false);

    public void PickiTonStartListener () => Console.WriteLine ("  started");

    public void PickiTonProgressUpdate (int p0) => Console.WriteLine ($"  progress {p0}%");

    public void PickiTonCompleteListener (string path, bool wasDriveFile, bool wasUnknownProvider, bool wasSuccessful, string reason)
    {
        Console.WriteLine ($"  complete: path={path} wasDriveFile={wasDriveFile} wasUnknownProvider={wasUnknownProvider} wasSuccessful={wasSuccessful} reason='{reason}'");
        Done.Set ();
    }

    public void PickiTonUriReturned () => Console.WriteLine ("  uri returned");
}
