/*
 * Exposes the Java callback interface com.hbisoft.pickit.PickiTCallbacks to C#, along with an
 * invoker that wraps a Java object implementing it. Calls run in both directions. When managed
 * code calls an invoker method, it looks up the Java method ID once and then calls it through JNI.
 * When Java calls a managed implementation, the call lands in a static n_ method, found through
 * the handler name in the interface's Register attribute, which finds the managed peer and
 * forwards the arguments. The invoker holds a global reference to the wrapped object's runtime
 * class from construction until Dispose, and resolves every method ID against that class.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Hbisoft.Pickit
{
	// Metadata.xml XPath interface reference: path="/api/package[@name='com.hbisoft.pickit']/interface[@name='PickiTCallbacks']"
	[Register ("com/hbisoft/pickit/PickiTCallbacks", "", "Com.Hbisoft.Pickit.IPickiTCallbacksInvoker")]
	public interface IPickiTCallbacks : IJavaObject
	{
		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/interface[@name='PickiTCallbacks']/method[@name='PickiTonCompleteListener' and count(parameter)=5 and parameter[1][@type='java.lang.String'] and parameter[2][@type='boolean'] and parameter[3][@type='boolean'] and parameter[4][@type='boolean'] and parameter[5][@type='java.lang.String']]"
		[Register ("PickiTonCompleteListener", "(Ljava/lang/String;ZZZLjava/lang/String;)V", "GetPickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_Handler:Com.Hbisoft.Pickit.IPickiTCallbacksInvoker, TalviLin")]
		void PickiTonCompleteListener (string p0, bool p1, bool p2, bool p3, string p4);

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/interface[@name='PickiTCallbacks']/method[@name='PickiTonProgressUpdate' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("PickiTonProgressUpdate", "(I)V", "GetPickiTonProgressUpdate_IHandler:Com.Hbisoft.Pickit.IPickiTCallbacksInvoker, TalviLin")]
		void PickiTonProgressUpdate (int p0);

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/interface[@name='PickiTCallbacks']/method[@name='PickiTonStartListener' and count(parameter)=0]"
		[Register ("PickiTonStartListener", "()V", "GetPickiTonStartListenerHandler:Com.Hbisoft.Pickit.IPickiTCallbacksInvoker, TalviLin")]
		void PickiTonStartListener ();

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/interface[@name='PickiTCallbacks']/method[@name='PickiTonUriReturned' and count(parameter)=0]"
		[Register ("PickiTonUriReturned", "()V", "GetPickiTonUriReturnedHandler:Com.Hbisoft.Pickit.IPickiTCallbacksInvoker, TalviLin")]
		void PickiTonUriReturned ();
	}

	// Metadata.xml XPath interface reference: path="/api/package[@name='com.hbisoft.pickit']/interface[@name='PickiTCallbacks']"
	[Register ("com/hbisoft/pickit/PickiTCallbacks", DoNotGenerateAcw=true)]
	internal class IPickiTCallbacksInvoker : Java.Lang.Object, IPickiTCallbacks {
		/// <summary>
		/// Peer metadata keyed by the Java interface name. java_class_ref reads the interface class
		/// from it, and Validate checks handles against that class.
		/// </summary>
		static readonly JniPeerMembers _members = new XAPeerMembers ("com/hbisoft/pickit/PickiTCallbacks", typeof (IPickiTCallbacksInvoker));

		/// <summary>
		/// Global reference to the runtime class of the wrapped object, not the interface. Method
		/// IDs are looked up on it, and it stays valid until Dispose releases it.
		/// </summary>
		IntPtr class_ref;

		static IntPtr java_class_ref => _members.JniPeerType.PeerReference.Handle;

		[global::System.Diagnostics.DebuggerBrowsable (global::System.Diagnostics.DebuggerBrowsableState.Never)]
		[global::System.ComponentModel.EditorBrowsable (global::System.ComponentModel.EditorBrowsableState.Never)]
		public override global::Java.Interop.JniPeerMembers JniPeerMembers => _members;

		/// <summary>
		/// Returns the runtime class captured in the constructor instead of the interface class.
		/// </summary>
		[global::System.Diagnostics.DebuggerBrowsable (global::System.Diagnostics.DebuggerBrowsableState.Never)]
		[global::System.ComponentModel.EditorBrowsable (global::System.ComponentModel.EditorBrowsableState.Never)]
		protected override IntPtr ThresholdClass {
			get { return class_ref; }
		}

		[global::System.Diagnostics.DebuggerBrowsable (global::System.Diagnostics.DebuggerBrowsableState.Never)]
		[global::System.ComponentModel.EditorBrowsable (global::System.ComponentModel.EditorBrowsableState.Never)]
		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Returns the managed wrapper for a Java handle; transfer says whether the wrapper takes
		/// over that reference.
		/// </summary>
		public static IPickiTCallbacks? GetObject (IntPtr handle, JniHandleOwnership transfer)
		{
			return Java.Lang.Object.GetObject<IPickiTCallbacks> (handle, transfer);
		}

		static IntPtr Validate (IntPtr handle)
		{
			// Runs before the base constructor takes the handle. A Java object that does not
			// implement the interface is rejected with an InvalidCastException naming its class,
			// instead of being wrapped.
			if (!JNIEnv.IsInstanceOf (handle, java_class_ref))
				throw new InvalidCastException (string.Format ("Unable to convert instance of type '{0}' to type '{1}'.",
						JNIEnv.GetClassNameFromInstance (handle), "com.hbisoft.pickit.PickiTCallbacks"));
			return handle;
		}

		protected override void Dispose (bool disposing)
		{
			// Releases the class reference before base disposal. Resetting it to zero afterwards
			// keeps a repeated Dispose from deleting the same global reference twice.
			if (this.class_ref != IntPtr.Zero)
				JNIEnv.DeleteGlobalRef (this.class_ref);
			this.class_ref = IntPtr.Zero;
			base.Dispose (disposing);
		}

		public IPickiTCallbacksInvoker (IntPtr handle, JniHandleOwnership transfer) : base (Validate (handle), transfer)
		{
			// GetObjectClass returns a local reference, which is only valid during the current JNI
			// call. It is promoted to a global reference for later calls, and the local copy is
			// freed at once.
			IntPtr local_ref = JNIEnv.GetObjectClass (Handle);
			this.class_ref = JNIEnv.NewGlobalRef (local_ref);
			JNIEnv.DeleteLocalRef (local_ref);
		}

		static Delegate? cb_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_;
#pragma warning disable 0169
		/// <summary>
		/// Creates the native-callable delegate on first request and caches it in a static field.
		/// This method's name appears as a string in the interface's Register attribute, so
		/// renaming it breaks that lookup.
		/// </summary>
		static Delegate GetPickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_Handler ()
		{
			if (cb_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_ == null)
				cb_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_ = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPLZZZL_V) n_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_);
			return cb_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_;
		}

		static void n_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, bool p1, bool p2, bool p3, IntPtr native_p4)
		{
			// Java passes its own object and string references. DoNotTransfer leaves them owned by
			// the caller, so nothing here deletes them.
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.IPickiTCallbacks> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			string? p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer)!;
			string? p4 = JNIEnv.GetString (native_p4, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonCompleteListener (p0, p1, p2, p3, p4);
		}
#pragma warning restore 0169

		IntPtr id_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_;
		public unsafe void PickiTonCompleteListener (string p0, bool p1, bool p2, bool p3, string p4)
		{
			// The method ID is cached per instance on the first call and resolved against
			// class_ref, the concrete class of the wrapped object.
			if (id_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_ == IntPtr.Zero)
				id_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_ = JNIEnv.GetMethodID (class_ref, "PickiTonCompleteListener", "(Ljava/lang/String;ZZZLjava/lang/String;)V");
			// Both strings become JNI local references, which are deleted once the call returns.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			IntPtr native_p4 = JNIEnv.NewString (p4);
			// Slot order follows the signature: string, three booleans, string. Reordering would
			// hand values to the wrong Java parameters.
			JValue* __args = stackalloc JValue [5];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1);
			__args [2] = new JValue (p2);
			__args [3] = new JValue (p3);
			__args [4] = new JValue (native_p4);
			JNIEnv.CallVoidMethod  (Handle, id_PickiTonCompleteListener_Ljava_lang_String_ZZZLjava_lang_String_, __args);
			JNIEnv.DeleteLocalRef (native_p0);
			JNIEnv.DeleteLocalRef (native_p4);
		}

		static Delegate? cb_PickiTonProgressUpdate_I;
#pragma warning disable 0169
		/// <summary>
		/// Same lazy, cached delegate pattern as the completion handler, here for the int progress
		/// callback.
		/// </summary>
		static Delegate GetPickiTonProgressUpdate_IHandler ()
		{
			if (cb_PickiTonProgressUpdate_I == null)
				cb_PickiTonProgressUpdate_I = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPI_V) n_PickiTonProgressUpdate_I);
			return cb_PickiTonProgressUpdate_I;
		}

		static void n_PickiTonProgressUpdate_I (IntPtr jnienv, IntPtr native__this, int p0)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.IPickiTCallbacks> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonProgressUpdate (p0);
		}
#pragma warning restore 0169

		IntPtr id_PickiTonProgressUpdate_I;
		public unsafe void PickiTonProgressUpdate (int p0)
		{
			// The int is passed by value, so unlike the completion call no references need freeing
			// afterwards.
			if (id_PickiTonProgressUpdate_I == IntPtr.Zero)
				id_PickiTonProgressUpdate_I = JNIEnv.GetMethodID (class_ref, "PickiTonProgressUpdate", "(I)V");
			JValue* __args = stackalloc JValue [1];
			__args [0] = new JValue (p0);
			JNIEnv.CallVoidMethod  (Handle, id_PickiTonProgressUpdate_I, __args);
		}

		static Delegate? cb_PickiTonStartListener;
#pragma warning disable 0169
		/// <summary>
		/// Same lazy delegate caching as above, for the argument-free start callback.
		/// </summary>
		static Delegate GetPickiTonStartListenerHandler ()
		{
			if (cb_PickiTonStartListener == null)
				cb_PickiTonStartListener = JNINativeWrapper.CreateDelegate ((_JniMarshal_PP_V) n_PickiTonStartListener);
			return cb_PickiTonStartListener;
		}

		static void n_PickiTonStartListener (IntPtr jnienv, IntPtr native__this)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.IPickiTCallbacks> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonStartListener ();
		}
#pragma warning restore 0169

		IntPtr id_PickiTonStartListener;
		public void PickiTonStartListener ()
		{
			// Takes no arguments, so it uses the CallVoidMethod overload without an argument
			// array.
			if (id_PickiTonStartListener == IntPtr.Zero)
				id_PickiTonStartListener = JNIEnv.GetMethodID (class_ref, "PickiTonStartListener", "()V");
			JNIEnv.CallVoidMethod (Handle, id_PickiTonStartListener);
		}

		static Delegate? cb_PickiTonUriReturned;
#pragma warning disable 0169
		static Delegate GetPickiTonUriReturnedHandler ()
		{
			if (cb_PickiTonUriReturned == null)
				cb_PickiTonUriReturned = JNINativeWrapper.CreateDelegate ((_JniMarshal_PP_V) n_PickiTonUriReturned);
			return cb_PickiTonUriReturned;
		}

		static void n_PickiTonUriReturned (IntPtr jnienv, IntPtr native__this)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.IPickiTCallbacks> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonUriReturned ();
		}
#pragma warning restore 0169

		IntPtr id_PickiTonUriReturned;
		public void PickiTonUriReturned ()
		{
			if (id_PickiTonUriReturned == IntPtr.Zero)
				id_PickiTonUriReturned = JNIEnv.GetMethodID (class_ref, "PickiTonUriReturned", "()V");
			JNIEnv.CallVoidMethod (Handle, id_PickiTonUriReturned);
		}

	}

}
