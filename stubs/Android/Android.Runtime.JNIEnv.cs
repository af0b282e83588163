// Stand-in for the Android host: the JNI calls the binding makes, served by the stand-in runtime (JavaVM).
using System;
using System.Collections.Generic;

namespace Android.Runtime
{
    public static class JNIEnv
    {
        static readonly List<(string Name, string Signature)> methodIds = new ();

        /// <summary>
        /// A null handle throws NullReferenceException here; JNI treats a null object as an
        /// instance of any class.
        /// </summary>
        public static bool IsInstanceOf (IntPtr obj, IntPtr clazz) => JavaVM.Deref (obj).Class.IsA ((JavaClass) JavaVM.Deref (clazz));

        public static string GetClassNameFromInstance (IntPtr obj) => JavaVM.Deref (obj).Class.Name.Replace ('/', '.');

        public static IntPtr GetObjectClass (IntPtr obj) => JavaVM.NewRef (JavaVM.Deref (obj).Class);

        public static IntPtr NewGlobalRef (IntPtr handle) => JavaVM.NewRef (JavaVM.Deref (handle));

        public static void DeleteLocalRef (IntPtr handle) => JavaVM.DeleteRef (handle);

        public static void DeleteGlobalRef (IntPtr handle) => JavaVM.DeleteRef (handle);

        public static IntPtr NewString (string value) => value == null ? IntPtr.Zero : JavaVM.NewRef (new JavaString (value));

        public static string GetString (IntPtr handle, JniHandleOwnership transfer)
        {
            var s = (JavaString) JavaVM.Deref (handle);
            if (transfer != JniHandleOwnership.DoNotTransfer)
                JavaVM.DeleteRef (handle);
            return s?.Value;
        }

        /// <summary>
        /// Each call appends a new ID, even for a method already looked up; JNI gives one ID per
        /// method.
        /// </summary>
        public static IntPtr GetMethodID (IntPtr kls, string name, string signature)
        {
            ((JavaClass) JavaVM.Deref (kls)).Method (name, signature);
            lock (methodIds) {
                methodIds.Add ((name, signature));
                return (IntPtr) methodIds.Count;
            }
        }

        public static unsafe void CallVoidMethod (IntPtr obj, IntPtr methodId, JValue* args)
        {
            (string name, string signature) m;
            lock (methodIds)
                m = methodIds [(int) methodId - 1];
            var o = JavaVM.Deref (obj);
            o.Class.Invoke (o, m.name, m.signature, JavaVM.Unpack (m.signature, args));
        }

        public static unsafe void CallVoidMethod (IntPtr obj, IntPtr methodId) => CallVoidMethod (obj, methodId, null);
    }

    public static class JNINativeWrapper
    {
        public static Delegate CreateDelegate (Delegate dlg) => dlg;
    }
}
