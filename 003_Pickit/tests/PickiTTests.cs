using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using Android.App;
using Android.Runtime;
using Com.Hbisoft.Pickit;
using Xunit;
using Uri = Android.Net.Uri;

namespace Pickit.Tests
{
    class Listener : Java.Lang.Object, IPickiTCallbacks
    {
        /// <summary>
        /// Holds the single completion; a second completion callback would throw from SetResult.
        /// </summary>
        readonly TaskCompletionSource<(string Path, bool Drive, bool Unknown, bool Ok, string Reason)> done = new ();
        public readonly List<string> Events = new ();
        /// <summary>
        /// Runs on each progress event, so a test can act in the middle of a copy, as the cancel
        /// test does.
        /// </summary>
        public Action<int> OnProgress = _ => { };

        /// <summary>
        /// Waits at most ten seconds for the completion and then throws TimeoutException, so a test
        /// that never completes fails instead of hanging.
        /// </summary>
        public (string Path, bool Drive, bool Unknown, bool Ok, string Reason) Result =>
            done.Task.Wait (TimeSpan.FromSeconds (10)) ? done.Task.Result : throw new TimeoutException ();

        public void PickiTonCompleteListener (string p0, bool p1, bool p2, bool p3, string p4) => done.SetResult ((p0, p1, p2, p3, p4));
        public void PickiTonProgressUpdate (int p0) { Events.Add ("progress " + p0); OnProgress (p0); }
        public void PickiTonStartListener () => Events.Add ("start");
        public void PickiTonUriReturned () => Events.Add ("uri");
    }

    class OwnPickiT : PickiT
    {
        public string Seen;
        public OwnPickiT (Activity a, IPickiTCallbacks l) : base (a, l, a) { }

        /// <summary>
        /// Records the path, then calls the base so that the listener still gets its completion.
        /// </summary>
        public override void PickiTonPostExecute (string path, bool wasDriveFile, bool wasSuccessful, string reason)
        {
            Seen = path;
            base.PickiTonPostExecute (path, wasDriveFile, wasSuccessful, reason);
        }
    }

    // A 'Java' class of the test's own that implements PickiTCallbacks.
    [Register ("pickit/tests/Recorder")]
    class Recorder : JavaObject, com.hbisoft.pickit.PickiTCallbacks
    {
        public readonly List<string> Calls = new ();

        /// <summary>
        /// This method is found by its Java name and signature, not its C# name: String, three
        /// booleans, String, returning void. The strings arrive as JavaString objects.
        /// </summary>
        [Register ("PickiTonCompleteListener", "(Ljava/lang/String;ZZZLjava/lang/String;)V", "")]
        void Complete (JavaObject path, bool drive, bool unknown, bool ok, JavaObject reason) =>
            Calls.Add ($"complete {((JavaString) path).Value} {drive} {unknown} {ok} {((JavaString) reason).Value}");

        [Register ("PickiTonProgressUpdate", "(I)V", "")]
        void Progress (int p) => Calls.Add ("progress " + p);
    }

    public class PickiTTests
    {
        readonly Activity activity = new ();
        readonly Listener listener = new ();
        readonly byte [] content = new byte [50000];

        Uri Served ()
        {
            // A fixed seed gives the same bytes every time, and filling the field in place lets
            // the test compare the copy against it.
            new Random (3).NextBytes (content);
            var file = Path.GetTempFileName ();
            File.WriteAllBytes (file, content);
            var uri = Uri.Parse ("content://com.example.files/docs/report.bin");
            activity.ContentResolver.Serve (uri, file);
            return uri;
        }

        Uri Local ()
        {
            var file = Path.Combine (activity.CacheDir, "local.txt");
            File.WriteAllText (file, "local");
            return Uri.Parse ("file://" + file);
        }

        [Fact]
        public void LocalFileCompletesAtOnceWithItsPath ()
        {
            var uri = Local ();
            new PickiT (activity, listener, activity).GetPath (uri, 30);
            // A local file keeps its own path and raises neither start nor progress events.
            Assert.Equal ((uri.Path, false, false, true, ""), listener.Result);
            Assert.Empty (listener.Events);
        }

        [Fact]
        public void ProviderContentIsCopiedWithStartProgressAndCompletion ()
        {
            new PickiT (activity, listener, activity).GetPath (Served (), 30);
            var r = listener.Result;
            // Provider content counts as an unknown provider, not as a drive file.
            Assert.Equal ((false, true, true, ""), (r.Drive, r.Unknown, r.Ok, r.Reason));
            Assert.StartsWith (activity.CacheDir, r.Path);
            Assert.Equal (content, File.ReadAllBytes (r.Path));
            // The start event comes first, then progress from 0, ending at 100.
            Assert.Equal (new [] { "start", "progress 0" }, listener.Events.GetRange (0, 2));
            Assert.Equal ("progress 100", listener.Events [^1]);
        }

        [Theory]
        [InlineData ("content://com.example.files/docs/missing.bin")]
        [InlineData ("file:///nonexistent/missing.bin")]
        [InlineData ("http://example.com/a.bin")]
        public void UnreadableUriCompletesUnsuccessfullyWithAReason (string uri)
        {
            new PickiT (activity, listener, activity).GetPath (Uri.Parse (uri), 30);
            var r = listener.Result;
            Assert.False (r.Ok);
            Assert.NotEmpty (r.Reason);
        }

        [Fact]
        public void WasLocalFileSelectedTellsLocalFilesFromProviderContent ()
        {
            var pickit = new PickiT (activity, listener, activity);
            Assert.True (pickit.WasLocalFileSelected (Local ()));
            Assert.False (pickit.WasLocalFileSelected (Served ()));
        }

        [Fact]
        public void DeleteTemporaryFileRemovesTheCopy ()
        {
            var pickit = new PickiT (activity, listener, activity);
            pickit.GetPath (Served (), 30);
            var copy = listener.Result.Path;
            Assert.True (File.Exists (copy));
            pickit.DeleteTemporaryFile (activity);
            Assert.False (File.Exists (copy));
        }

        [Fact]
        public void CancelTaskDuringACopyEndsItUnsuccessfully ()
        {
            var pickit = new PickiT (activity, listener, activity);
            // Cancels from the first progress event, so the copy is already under way.
            listener.OnProgress = _ => pickit.CancelTask ();
            pickit.GetPath (Served (), 30);
            Assert.Equal ((null, false, "Cancelled"), (listener.Result.Path, listener.Result.Ok, listener.Result.Reason));
        }

        [Fact]
        public void SubclassIsCalledBackThroughItsOwnOverride ()
        {
            var pickit = new OwnPickiT (activity, listener);
            pickit.GetPath (Served (), 30);
            Assert.True (listener.Result.Ok);
            Assert.Equal (listener.Result.Path, pickit.Seen);
        }

        [Fact]
        public void InvokerCallsAJavaCallbacksObjectAndRejectsOthers ()
        {
            var recorder = new Recorder ();
            // Wraps a handle to the Recorder as IPickiTCallbacks and hands the handle over to the
            // wrapper. Calls on the wrapper go through JNI into Recorder's registered methods.
            var callbacks = Java.Lang.Object.GetObject<IPickiTCallbacks> (JavaVM.NewRef (recorder), JniHandleOwnership.TransferLocalRef);
            callbacks.PickiTonProgressUpdate (42);
            callbacks.PickiTonCompleteListener ("/sdcard/a.pdf", true, false, true, "done");
            Assert.Equal (new [] { "progress 42", "complete /sdcard/a.pdf True False True done" }, recorder.Calls);

            var plain = JavaVM.NewRef (new JavaObject ());
            // A plain java/lang/Object does not implement the callbacks interface, so wrapping it
            // fails.
            Assert.Throws<InvalidCastException> (() => Java.Lang.Object.GetObject<IPickiTCallbacks> (plain, JniHandleOwnership.DoNotTransfer));
        }
    }
}
