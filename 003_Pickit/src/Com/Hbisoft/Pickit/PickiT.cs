/*
 * Wraps the Java class com.hbisoft.pickit.PickiT so C# can create it, call its methods and
 * override them in a subclass. Each public virtual method packs its arguments into a JNI argument
 * array and invokes the Java method through the shared peer members, using a key of the form
 * name.signature. For overrides, Java reaches a static n_ method named by the connector string in
 * the method's Register attribute. That method finds the managed peer, converts handles to managed
 * objects or strings, and calls the virtual method. The constructor hands a context, an
 * IPickiTCallbacks listener and an activity to the Java constructor.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Hbisoft.Pickit
{
	// Metadata.xml XPath class reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']"
	[Register ("com/hbisoft/pickit/PickiT", DoNotGenerateAcw = true)]
	public class PickiT : global::Java.Lang.Object
	{
		/// <summary>
		/// Peer metadata for the Java class. The constructor and every method invocation resolve
		/// through it, and ThresholdClass and class_ref both read the class handle from it.
		/// </summary>
		static readonly JniPeerMembers _members = new XAPeerMembers ("com/hbisoft/pickit/PickiT", typeof (PickiT));
		/// <summary>
		/// Hides the base member of the same name and yields the PickiT Java class handle.
		/// </summary>
		internal static new IntPtr class_ref => _members.JniPeerType.PeerReference.Handle;

		[global::System.Diagnostics.DebuggerBrowsable (global::System.Diagnostics.DebuggerBrowsableState.Never)]
		[global::System.ComponentModel.EditorBrowsable (global::System.ComponentModel.EditorBrowsableState.Never)]
		public override global::Java.Interop.JniPeerMembers JniPeerMembers => _members;

		[global::System.Diagnostics.DebuggerBrowsable (global::System.Diagnostics.DebuggerBrowsableState.Never)]
		[global::System.ComponentModel.EditorBrowsable (global::System.ComponentModel.EditorBrowsableState.Never)]
		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		[global::System.Diagnostics.DebuggerBrowsable (global::System.Diagnostics.DebuggerBrowsableState.Never)]
		[global::System.ComponentModel.EditorBrowsable (global::System.ComponentModel.EditorBrowsableState.Never)]
		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Used when wrapping an existing Java object; transfer says whether this wrapper takes
		/// ownership of the reference.
		/// </summary>
		protected PickiT (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		static Delegate? cb_PickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_;
#pragma warning disable 0169
		/// <summary>
		/// Builds the delegate that Java calls for PickiTonPostExecute on first request and caches
		/// it. This method's name is referenced from the Register attribute string, so it must not
		/// be renamed.
		/// </summary>
		static Delegate GetPickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_Handler ()
		{
			if (cb_PickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_ == null)
				cb_PickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_ = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPLZZL_V) n_PickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_);
			return cb_PickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_;
		}

		/// <summary>
		/// Entry point from Java when a managed subclass overrides PickiTonPostExecute. Both string
		/// handles are converted with DoNotTransfer because Java still owns them, and the two
		/// booleans arrive as plain values.
		/// </summary>
		static void n_PickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_path, bool wasDriveFile, bool wasSuccessful, IntPtr native_reason)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			string? path = JNIEnv.GetString (native_path, JniHandleOwnership.DoNotTransfer)!;
			string? reason = JNIEnv.GetString (native_reason, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonPostExecute (path, wasDriveFile, wasSuccessful, reason);
		}
#pragma warning restore 0169

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/constructor[@name='PickiT' and count(parameter)=3 and parameter[1][@type='android.content.Context'] and parameter[2][@type='com.hbisoft.pickit.PickiTCallbacks'] and parameter[3][@type='android.app.Activity']]"
		[Register (".ctor", "(Landroid/content/Context;Lcom/hbisoft/pickit/PickiTCallbacks;Landroid/app/Activity;)V", "")]
		public unsafe PickiT (global::Android.Content.Context? context, global::Com.Hbisoft.Pickit.IPickiTCallbacks? listener, global::Android.App.Activity? activity)
			: base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A handle already attached to this peer means the Java object exists, so creating
			// another one is skipped.
			if (Handle != IntPtr.Zero)
				return;

			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [3];
				// A null managed argument becomes a zero handle, which Java receives as null.
				__args [0] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				__args [1] = new JniArgumentValue ((listener == null) ? IntPtr.Zero : ((global::Java.Lang.Object) listener).Handle);
				__args [2] = new JniArgumentValue ((activity == null) ? IntPtr.Zero : ((global::Java.Lang.Object) activity).Handle);
				// Passing GetType() instead of the PickiT type lets a managed subclass get an
				// instance of its own Java counterpart.
				var __r = _members.InstanceMethods.StartCreateInstance ("(Landroid/content/Context;Lcom/hbisoft/pickit/PickiTCallbacks;Landroid/app/Activity;)V", GetType (), __args);
				// TransferLocalRef hands the new local reference to this wrapper. It is set before
				// FinishCreateInstance runs the constructor, so the Java object is already linked
				// to this peer.
				SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(Landroid/content/Context;Lcom/hbisoft/pickit/PickiTCallbacks;Landroid/app/Activity;)V", this, __args);
			} finally {
				// Keeps the managed wrappers reachable until the Java call returns, so garbage
				// collection cannot release their handles mid-call.
				GC.KeepAlive (context);
				GC.KeepAlive (listener);
				GC.KeepAlive (activity);
			}
		}

		static Delegate? cb_PickiTonPreExecute;
#pragma warning disable 0169
		static Delegate GetPickiTonPreExecuteHandler ()
		{
			if (cb_PickiTonPreExecute == null)
				cb_PickiTonPreExecute = JNINativeWrapper.CreateDelegate ((_JniMarshal_PP_V) n_PickiTonPreExecute);
			return cb_PickiTonPreExecute;
		}

		static void n_PickiTonPreExecute (IntPtr jnienv, IntPtr native__this)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonPreExecute ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='PickiTonPostExecute' and count(parameter)=4 and parameter[1][@type='java.lang.String'] and parameter[2][@type='boolean'] and parameter[3][@type='boolean'] and parameter[4][@type='java.lang.String']]"
		[Register ("PickiTonPostExecute", "(Ljava/lang/String;ZZLjava/lang/String;)V", "GetPickiTonPostExecute_Ljava_lang_String_ZZLjava_lang_String_Handler")]
		public virtual unsafe void PickiTonPostExecute (string path, bool wasDriveFile, bool wasSuccessful, string reason)
		{
			// Local string references are created before the try; the finally deletes them whether
			// or not the Java call throws.
			IntPtr native_path = JNIEnv.NewString (path);
			IntPtr native_reason = JNIEnv.NewString (reason);
			try {
				// Argument order must match the signature: path, wasDriveFile, wasSuccessful,
				// reason.
				JniArgumentValue* __args = stackalloc JniArgumentValue [4];
				__args [0] = new JniArgumentValue (native_path);
				__args [1] = new JniArgumentValue (wasDriveFile);
				__args [2] = new JniArgumentValue (wasSuccessful);
				__args [3] = new JniArgumentValue (native_reason);
				// The key is the Java method name and JNI signature joined by a dot. It must match
				// the Register attribute exactly or the method is not found.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("PickiTonPostExecute.(Ljava/lang/String;ZZLjava/lang/String;)V", this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_path);
				JNIEnv.DeleteLocalRef (native_reason);
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='PickiTonPreExecute' and count(parameter)=0]"
		[Register ("PickiTonPreExecute", "()V", "GetPickiTonPreExecuteHandler")]
		public virtual unsafe void PickiTonPreExecute ()
		{
			// There are no arguments, so null is passed in place of an argument array.
			_members.InstanceMethods.InvokeVirtualVoidMethod ("PickiTonPreExecute.()V", this, null);
		}

		static Delegate? cb_PickiTonProgressUpdate_I;
#pragma warning disable 0169
		static Delegate GetPickiTonProgressUpdate_IHandler ()
		{
			if (cb_PickiTonProgressUpdate_I == null)
				cb_PickiTonProgressUpdate_I = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPI_V) n_PickiTonProgressUpdate_I);
			return cb_PickiTonProgressUpdate_I;
		}

		static void n_PickiTonProgressUpdate_I (IntPtr jnienv, IntPtr native__this, int progress)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonProgressUpdate (progress);
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='PickiTonProgressUpdate' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("PickiTonProgressUpdate", "(I)V", "GetPickiTonProgressUpdate_IHandler")]
		public virtual unsafe void PickiTonProgressUpdate (int progress)
		{
			// The int goes by value, so no references need releasing and no try/finally is needed.
			JniArgumentValue* __args = stackalloc JniArgumentValue [1];
			__args [0] = new JniArgumentValue (progress);
			_members.InstanceMethods.InvokeVirtualVoidMethod ("PickiTonProgressUpdate.(I)V", this, __args);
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
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PickiTonUriReturned ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='PickiTonUriReturned' and count(parameter)=0]"
		[Register ("PickiTonUriReturned", "()V", "GetPickiTonUriReturnedHandler")]
		public virtual unsafe void PickiTonUriReturned ()
		{
			_members.InstanceMethods.InvokeVirtualVoidMethod ("PickiTonUriReturned.()V", this, null);
		}

		static Delegate? cb_cancelTask;
#pragma warning disable 0169
		/// <summary>
		/// The Java-facing name is lowercase cancelTask while the managed method is CancelTask. The
		/// handler name and the invocation key both use the Java spelling.
		/// </summary>
		static Delegate GetCancelTaskHandler ()
		{
			if (cb_cancelTask == null)
				cb_cancelTask = JNINativeWrapper.CreateDelegate ((_JniMarshal_PP_V) n_CancelTask);
			return cb_cancelTask;
		}

		static void n_CancelTask (IntPtr jnienv, IntPtr native__this)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.CancelTask ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='cancelTask' and count(parameter)=0]"
		[Register ("cancelTask", "()V", "GetCancelTaskHandler")]
		public virtual unsafe void CancelTask ()
		{
			_members.InstanceMethods.InvokeVirtualVoidMethod ("cancelTask.()V", this, null);
		}

		static Delegate? cb_deleteTemporaryFile_Landroid_content_Context_;
#pragma warning disable 0169
		static Delegate GetDeleteTemporaryFile_Landroid_content_Context_Handler ()
		{
			if (cb_deleteTemporaryFile_Landroid_content_Context_ == null)
				cb_deleteTemporaryFile_Landroid_content_Context_ = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPL_V) n_DeleteTemporaryFile_Landroid_content_Context_);
			return cb_deleteTemporaryFile_Landroid_content_Context_;
		}

		static void n_DeleteTemporaryFile_Landroid_content_Context_ (IntPtr jnienv, IntPtr native__this, IntPtr native_context)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			// The Context handle is wrapped without taking ownership; Java keeps the reference.
			var context = global::Java.Lang.Object.GetObject<global::Android.Content.Context> (native_context, JniHandleOwnership.DoNotTransfer)!;
			__this.DeleteTemporaryFile (context);
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='deleteTemporaryFile' and count(parameter)=1 and parameter[1][@type='android.content.Context']]"
		[Register ("deleteTemporaryFile", "(Landroid/content/Context;)V", "GetDeleteTemporaryFile_Landroid_content_Context_Handler")]
		public virtual unsafe void DeleteTemporaryFile (global::Android.Content.Context? context)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// A null context reaches Java as null.
				__args [0] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				_members.InstanceMethods.InvokeVirtualVoidMethod ("deleteTemporaryFile.(Landroid/content/Context;)V", this, __args);
			} finally {
				// Keeps the context wrapper alive until deleteTemporaryFile returns.
				GC.KeepAlive (context);
			}
		}

		static Delegate? cb_getPath_Landroid_net_Uri_I;
#pragma warning disable 0169
		static Delegate GetGetPath_Landroid_net_Uri_IHandler ()
		{
			if (cb_getPath_Landroid_net_Uri_I == null)
				cb_getPath_Landroid_net_Uri_I = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPLI_V) n_GetPath_Landroid_net_Uri_I);
			return cb_getPath_Landroid_net_Uri_I;
		}

		/// <summary>
		/// APILevel is a plain int handed through unchanged, and the Uri handle is wrapped without
		/// taking ownership.
		/// </summary>
		static void n_GetPath_Landroid_net_Uri_I (IntPtr jnienv, IntPtr native__this, IntPtr native_uri, int APILevel)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			var uri = global::Java.Lang.Object.GetObject<global::Android.Net.Uri> (native_uri, JniHandleOwnership.DoNotTransfer)!;
			__this.GetPath (uri, APILevel);
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='getPath' and count(parameter)=2 and parameter[1][@type='android.net.Uri'] and parameter[2][@type='int']]"
		[Register ("getPath", "(Landroid/net/Uri;I)V", "GetGetPath_Landroid_net_Uri_IHandler")]
		public virtual unsafe void GetPath (global::Android.Net.Uri? uri, int APILevel)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				__args [0] = new JniArgumentValue ((uri == null) ? IntPtr.Zero : ((global::Java.Lang.Object) uri).Handle);
				__args [1] = new JniArgumentValue (APILevel);
				// The Java method returns void. The uri handle and APILevel are passed in that
				// order, matching the signature.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("getPath.(Landroid/net/Uri;I)V", this, __args);
			} finally {
				GC.KeepAlive (uri);
			}
		}

		static Delegate? cb_wasLocalFileSelected_Landroid_net_Uri_;
#pragma warning disable 0169
		static Delegate GetWasLocalFileSelected_Landroid_net_Uri_Handler ()
		{
			if (cb_wasLocalFileSelected_Landroid_net_Uri_ == null)
				cb_wasLocalFileSelected_Landroid_net_Uri_ = JNINativeWrapper.CreateDelegate ((_JniMarshal_PPL_Z) n_WasLocalFileSelected_Landroid_net_Uri_);
			return cb_wasLocalFileSelected_Landroid_net_Uri_;
		}

		/// <summary>
		/// The only handler here that returns a value; the bool goes back to Java as the boolean
		/// result.
		/// </summary>
		static bool n_WasLocalFileSelected_Landroid_net_Uri_ (IntPtr jnienv, IntPtr native__this, IntPtr native_uri)
		{
			var __this = global::Java.Lang.Object.GetObject<Com.Hbisoft.Pickit.PickiT> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			var uri = global::Java.Lang.Object.GetObject<global::Android.Net.Uri> (native_uri, JniHandleOwnership.DoNotTransfer)!;
			return __this.WasLocalFileSelected (uri);
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.hbisoft.pickit']/class[@name='PickiT']/method[@name='wasLocalFileSelected' and count(parameter)=1 and parameter[1][@type='android.net.Uri']]"
		[Register ("wasLocalFileSelected", "(Landroid/net/Uri;)Z", "GetWasLocalFileSelected_Landroid_net_Uri_Handler")]
		public virtual unsafe bool WasLocalFileSelected (global::Android.Net.Uri? uri)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue ((uri == null) ? IntPtr.Zero : ((global::Java.Lang.Object) uri).Handle);
				// Returns the Java boolean directly, while the finally still runs to keep the uri
				// wrapper alive past the call.
				return _members.InstanceMethods.InvokeVirtualBooleanMethod ("wasLocalFileSelected.(Landroid/net/Uri;)Z", this, __args);
			} finally {
				GC.KeepAlive (uri);
			}
		}

	}

}
