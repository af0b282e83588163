// Stand-in for the Android host: the base class of every Java peer; its Handle names a 'Java' object in the stand-in runtime.
using System;
using System.Reflection;
using Android.Runtime;
using Java.Interop;

namespace Java.Lang
{
    [Register ("java/lang/Object", DoNotGenerateAcw = true)]
    public class Object : IJavaObject
    {
        static readonly JniPeerMembers _members = new XAPeerMembers ("java/lang/Object", typeof (Object));

        /// <summary>Creates the 'Java' object of this type (for an app's own type, its Java callable wrapper).</summary>
        public Object ()
        {
            SetHandle (JavaVM.NewRef (JavaClass.ForPeer (GetType ()).Alloc ()), JniHandleOwnership.TransferLocalRef);
        }

        public Object (IntPtr handle, JniHandleOwnership transfer)
        {
            SetHandle (handle, transfer);
        }

        public IntPtr Handle { get; private set; }

        public virtual JniPeerMembers JniPeerMembers => _members;

        protected virtual IntPtr ThresholdClass => _members.JniPeerType.PeerReference.Handle;

        protected virtual Type ThresholdType => _members.ManagedPeerType;

        /// <summary>Keeps a global reference of its own and binds this peer to the 'Java' object.</summary>
        protected void SetHandle (IntPtr value, JniHandleOwnership transfer)
        {
            if (value == IntPtr.Zero)
                return;
            Handle = transfer == JniHandleOwnership.TransferGlobalRef ? value : JNIEnv.NewGlobalRef (value);
            if (transfer == JniHandleOwnership.TransferLocalRef)
                JNIEnv.DeleteLocalRef (value);
            JavaVM.Deref (Handle).Peer = this;
        }

        public static T GetObject<T> (IntPtr jnienv, IntPtr handle, JniHandleOwnership transfer) where T : class, IJavaObject =>
            GetObject<T> (handle, transfer);

        /// <summary>The object's managed peer; a 'Java' object without one gets a new peer (an interface's invoker).</summary>
        public static T GetObject<T> (IntPtr handle, JniHandleOwnership transfer) where T : class, IJavaObject
        {
            if (handle == IntPtr.Zero)
                return null;
            var peer = JavaVM.Deref (handle).Peer;
            if (peer != null) {
                if (transfer != JniHandleOwnership.DoNotTransfer)
                    JavaVM.DeleteRef (handle);
                return (T) (object) peer;
            }
            var type = typeof (T);
            if (type.IsInterface)
                type = type.Assembly.GetType (type.GetCustomAttribute<RegisterAttribute> ().Connector, true);
            var ctor = type.GetConstructor (BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, new [] { typeof (IntPtr), typeof (JniHandleOwnership) });
            return (T) ctor.Invoke (BindingFlags.DoNotWrapExceptions, null, new object [] { handle, transfer }, null);
        }

        public void Dispose ()
        {
            Dispose (true);
            GC.SuppressFinalize (this);
        }

        protected virtual void Dispose (bool disposing)
        {
            if (Handle == IntPtr.Zero)
                return;
            var o = JavaVM.Deref (Handle);
            if (o.Peer == this)
                o.Peer = null;
            JNIEnv.DeleteGlobalRef (Handle);
            Handle = IntPtr.Zero;
        }
    }
}
