// Stand-in for the Android host: the 'Java' side of the runtime: objects in a handle table, classes, and calls by name and signature.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;

namespace Android.Runtime
{
    /// <summary>
    /// An object on the 'Java' side. Java classes written for the stand-in derive from it, carry
    /// [Register ("pkg/Name")] and mark their Java methods with [Register (name, signature, "")].
    /// </summary>
    public class JavaObject
    {
        JavaClass cls;

        public JavaClass Class { get => cls ??= JavaClass.Of (GetType ()); internal set => cls = value; }

        /// <summary>The managed peer bound to this object, if any.</summary>
        public Java.Lang.Object Peer { get; internal set; }

        /// <summary>A virtual call, as Java code makes it: a managed override is reached through its connector.</summary>
        public object Call (string name, string signature, params object [] args) => Class.Invoke (this, name, signature, args);
    }

    [Register ("java/lang/String")]
    public sealed class JavaString : JavaObject
    {
        public JavaString (string value) { Value = value; }

        public string Value { get; }
    }

    [Register ("java/lang/Class")]
    public sealed class JavaClass : JavaObject
    {
        static readonly Dictionary<string, JavaClass> byName = new ();
        static readonly Dictionary<Type, JavaClass> wrappers = new ();

        readonly Type impl;
        readonly List<JavaClass> interfaces = new ();
        readonly Dictionary<string, MethodInfo> methods = new ();
        readonly Dictionary<string, Delegate> natives = new ();
        Action bind;

        JavaClass (string name, JavaClass super, Type impl)
        {
            Name = name;
            Super = super;
            this.impl = impl;
        }

        public string Name { get; }
        public JavaClass Super { get; }

        /// <summary>Loads a class by JNI name: from the stand-in itself, or from the assembly named after its package.</summary>
        public static JavaClass Find (string name)
        {
            lock (byName) {
                if (byName.TryGetValue (name, out var known))
                    return known;
                foreach (var asm in ClassPath (name))
                    foreach (var t in asm.GetTypes ())
                        if (t.GetCustomAttribute<RegisterAttribute> ()?.Name == name)
                            return Define (t);
            }
            throw new TypeLoadException ("java.lang.NoClassDefFoundError: " + name);
        }

        static IEnumerable<Assembly> ClassPath (string name)
        {
            yield return typeof (JavaObject).Assembly;
            Assembly package = null;
            try {
                package = Assembly.Load (name.Substring (0, Math.Max (0, name.LastIndexOf ('/'))).Replace ('/', '.'));
            } catch (IOException) {
            } catch (ArgumentException) {
            }
            if (package != null)
                yield return package;
        }

        /// <summary>The class of a Java class written in C#.</summary>
        public static JavaClass Of (Type t)
        {
            var reg = t.GetCustomAttribute<RegisterAttribute> ();
            if (reg == null)
                return Find ("java/lang/Object");
            lock (byName)
                return byName.TryGetValue (reg.Name, out var c) ? c : Define (t);
        }

        static JavaClass Define (Type t)
        {
            var name = t.GetCustomAttribute<RegisterAttribute> ().Name;
            JavaClass super = null;
            if (!t.IsInterface && name != "java/lang/Object") {
                var b = t.BaseType;
                while (b != null && b.GetCustomAttribute<RegisterAttribute> () == null)
                    b = b.BaseType;
                super = Find (b?.GetCustomAttribute<RegisterAttribute> ().Name ?? "java/lang/Object");
            }
            bool isJava = typeof (JavaObject).IsAssignableFrom (t);
            var c = new JavaClass (name, super, isJava ? t : super?.impl ?? typeof (JavaObject));
            byName [name] = c;
            foreach (var i in t.GetInterfaces ()) {
                var r = i.GetCustomAttribute<RegisterAttribute> ();
                if (r != null)
                    c.interfaces.Add (Find (r.Name));
            }
            if (isJava)
                foreach (var m in t.GetMethods (BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly)) {
                    var r = m.GetCustomAttribute<RegisterAttribute> ();
                    if (r != null)
                        c.methods [r.Name + r.Signature] = m;
                }
            return c;
        }

        /// <summary>
        /// The class of a managed peer type: the bound Java class, or for a managed type of the
        /// app's own a Java callable wrapper whose interfaces and native methods are bound at first use.
        /// </summary>
        public static JavaClass ForPeer (Type t)
        {
            var reg = t.GetCustomAttribute<RegisterAttribute> ();
            if (reg != null)
                return Find (reg.Name);
            lock (byName) {
                if (wrappers.TryGetValue (t, out var c))
                    return c;
                var super = ForPeer (t.BaseType);
                c = new JavaClass (t.FullName.Replace ('.', '/'), super, super.impl);
                c.bind = () => c.Bind (t);
                return wrappers [t] = c;
            }
        }

        void Bind (Type t)
        {
            foreach (var i in t.GetInterfaces ()) {
                var r = i.GetCustomAttribute<RegisterAttribute> ();
                if (r == null)
                    continue;
                interfaces.Add (Find (r.Name));
                foreach (var m in i.GetMethods ())
                    Connect (m);
            }
            for (var b = t; b.GetCustomAttribute<RegisterAttribute> () == null; b = b.BaseType)
                foreach (var m in b.GetMethods (BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    if (m.GetBaseDefinition ().DeclaringType != m.DeclaringType)
                        Connect (m.GetBaseDefinition ());
        }

        // The connector "GetXxxHandler[:Type, Assembly]" names the static method that hands out the n_Xxx delegate.
        void Connect (MethodInfo m)
        {
            var r = m.GetCustomAttribute<RegisterAttribute> ();
            if (string.IsNullOrEmpty (r?.Connector))
                return;
            var parts = r.Connector.Split (':', 2);
            var type = parts.Length > 1 ? Type.GetType (parts [1], true) : m.DeclaringType;
            var getter = type.GetMethod (parts [0], BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
            natives [r.Name + r.Signature] = (Delegate) getter.Invoke (null, null);
        }

        void Bound ()
        {
            lock (byName) {
                var b = bind;
                bind = null;
                b?.Invoke ();
            }
        }

        public bool IsA (JavaClass k)
        {
            Bound ();
            return this == k || interfaces.Any (i => i.IsA (k)) || (Super?.IsA (k) ?? false);
        }

        internal JavaObject Alloc ()
        {
            var o = (JavaObject) Activator.CreateInstance (impl, true);
            o.Class = this;
            return o;
        }

        internal object Method (string name, string signature)
        {
            for (var c = this; c != null; c = c.Super) {
                c.Bound ();
                if (c.natives.TryGetValue (name + signature, out var d))
                    return d;
                if (c.methods.TryGetValue (name + signature, out var m))
                    return m;
            }
            throw new MissingMethodException ($"java.lang.NoSuchMethodError: {Name}.{name}{signature}");
        }

        /// <summary>Calls the method as found from this class upwards (a nonvirtual call when this is not the object's own class).</summary>
        public object Invoke (JavaObject self, string name, string signature, object [] args)
        {
            JavaVM.Check (signature, args);
            var found = Method (name, signature);
            if (found is MethodInfo m)
                return m.Invoke (self, BindingFlags.DoNotWrapExceptions, null, args, null);
            // A native method: 'Java' hands the managed side local references for the call's objects.
            var locals = new List<IntPtr> ();
            IntPtr Local (JavaObject o)
            {
                var h = JavaVM.NewRef (o);
                locals.Add (h);
                return h;
            }
            var call = new object [args.Length + 2];
            call [0] = JavaVM.Env;
            call [1] = Local (self);
            for (int i = 0; i < args.Length; i++)
                call [i + 2] = args [i] is bool or int ? args [i] : Local ((JavaObject) args [i]);
            var d = (Delegate) found;
            try {
                return d.Method.Invoke (d.Target, BindingFlags.DoNotWrapExceptions, null, call, null);
            } finally {
                locals.ForEach (JavaVM.DeleteRef);
            }
        }
    }

    /// <summary>The handle table: every JNI reference names one 'Java' object.</summary>
    public static class JavaVM
    {
        static readonly Dictionary<IntPtr, JavaObject> refs = new ();
        static long next;

        /// <summary>The JNIEnv pointer handed to native methods; the stand-in needs none.</summary>
        internal static readonly IntPtr Env = (IntPtr) 1;

        public static IntPtr NewRef (JavaObject o)
        {
            if (o == null)
                return IntPtr.Zero;
            lock (refs) {
                var h = (IntPtr) (++next * 4);
                refs [h] = o;
                return h;
            }
        }

        public static JavaObject Deref (IntPtr h)
        {
            if (h == IntPtr.Zero)
                return null;
            lock (refs)
                return refs.TryGetValue (h, out var o) ? o : throw new ArgumentException ($"JNI ERROR: invalid reference 0x{h:x}");
        }

        public static void DeleteRef (IntPtr h)
        {
            lock (refs)
                refs.Remove (h);
        }

        /// <summary>One letter per parameter of a JNI signature: L for any reference, else the primitive's letter.</summary>
        internal static string Kinds (string signature)
        {
            var k = new StringBuilder ();
            for (int i = 1; signature [i] != ')'; i++) {
                bool array = signature [i] == '[';
                while (signature [i] == '[')
                    i++;
                k.Append (array ? 'L' : signature [i]);
                if (signature [i] == 'L')
                    i = signature.IndexOf (';', i);
            }
            return k.ToString ();
        }

        internal static void Check (string signature, object [] args)
        {
            var kinds = Kinds (signature);
            if (args.Length != kinds.Length)
                throw new ArgumentException ($"{signature} takes {kinds.Length} arguments, not {args.Length}");
            for (int i = 0; i < args.Length; i++) {
                char have = args [i] switch { null or JavaObject => 'L', bool => 'Z', int => 'I', _ => '?' };
                if (have != kinds [i])
                    throw new ArgumentException ($"argument {i} of {signature} is {have}, the signature wants {kinds [i]}");
            }
        }

        /// <summary>Reads the argument slots of a JNI call, checking each slot's kind against the signature.</summary>
        internal static unsafe object [] Unpack<T> (string signature, T* slots) where T : unmanaged, IJniSlot
        {
            var kinds = Kinds (signature);
            var args = new object [kinds.Length];
            for (int i = 0; i < kinds.Length; i++) {
                if (slots == null || slots [i].Kind != kinds [i])
                    throw new ArgumentException ($"slot {i} of {signature} holds {(slots == null ? "nothing" : slots [i].Kind)}, the signature wants {kinds [i]}");
                long v = slots [i].Value;
                args [i] = kinds [i] switch { 'Z' => v != 0, 'I' => (object) (int) v, _ => Deref ((IntPtr) v) };
            }
            return args;
        }
    }
}
