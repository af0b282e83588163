// Stand-in for the Android host: a bound type's Java class and the calls the binding makes on its instances.
using System;
using Android.Runtime;

namespace Java.Interop
{
    public readonly struct JniObjectReference
    {
        public JniObjectReference (IntPtr handle) { Handle = handle; }

        public IntPtr Handle { get; }
    }

    public sealed class JniType
    {
        internal JniType (JavaClass c)
        {
            Class = c;
            PeerReference = new JniObjectReference (JavaVM.NewRef (c));
        }

        internal JavaClass Class { get; }
        public JniObjectReference PeerReference { get; }
    }

    public class JniPeerMembers
    {
        JniType type;

        public JniPeerMembers (string jniPeerTypeName, Type managedPeerType)
        {
            JniPeerTypeName = jniPeerTypeName;
            ManagedPeerType = managedPeerType;
            InstanceMethods = new JniInstanceMethods (this);
        }

        public string JniPeerTypeName { get; }
        public Type ManagedPeerType { get; }
        /// <summary>The Java class is loaded at first use.</summary>
        public JniType JniPeerType => type ??= new JniType (JavaClass.Find (JniPeerTypeName));
        public JniInstanceMethods InstanceMethods { get; }
    }

    public sealed class JniInstanceMethods
    {
        readonly JniPeerMembers members;

        internal JniInstanceMethods (JniPeerMembers members) { this.members = members; }

        /// <summary>Allocates the Java object: of the bound class, or of the Java callable wrapper of a managed subclass.</summary>
        public unsafe JniObjectReference StartCreateInstance (string constructorSignature, Type declaringType, JniArgumentValue* parameters)
        {
            var c = declaringType == members.ManagedPeerType ? members.JniPeerType.Class : JavaClass.ForPeer (declaringType);
            return new JniObjectReference (JavaVM.NewRef (c.Alloc ()));
        }

        /// <summary>Runs the Java constructor on the object the managed peer now holds.</summary>
        public unsafe void FinishCreateInstance (string constructorSignature, IJavaObject self, JniArgumentValue* parameters)
        {
            var o = JavaVM.Deref (self.Handle);
            members.JniPeerType.Class.Invoke (o, "<init>", constructorSignature, JavaVM.Unpack (constructorSignature, parameters));
        }

        public unsafe void InvokeVirtualVoidMethod (string encodedMember, IJavaObject self, JniArgumentValue* parameters) =>
            Invoke (encodedMember, self, parameters);

        public unsafe bool InvokeVirtualBooleanMethod (string encodedMember, IJavaObject self, JniArgumentValue* parameters) =>
            (bool) Invoke (encodedMember, self, parameters);

        // A managed subclass reaches the bound class's Java method nonvirtually, so base calls
        // from its overrides don't loop back into them.
        unsafe object Invoke (string encodedMember, IJavaObject self, JniArgumentValue* parameters)
        {
            int dot = encodedMember.IndexOf ('.');
            string name = encodedMember.Substring (0, dot), signature = encodedMember.Substring (dot + 1);
            var o = JavaVM.Deref (self.Handle);
            var from = self.GetType () == members.ManagedPeerType ? o.Class : members.JniPeerType.Class;
            return from.Invoke (o, name, signature, JavaVM.Unpack (signature, parameters));
        }
    }
}
