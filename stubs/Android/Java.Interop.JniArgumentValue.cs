// Stand-in for the Android host: one Java.Interop argument slot; it remembers its kind so calls can check it against the signature.
using System;
using Android.Runtime;

namespace Java.Interop
{
    public readonly struct JniArgumentValue : IJniSlot
    {
        readonly long value;
        readonly char kind;

        public JniArgumentValue (bool value) { this.value = value ? 1 : 0; kind = 'Z'; }
        public JniArgumentValue (int value) { this.value = value; kind = 'I'; }
        public JniArgumentValue (IntPtr value) { this.value = (long) value; kind = 'L'; }

        char IJniSlot.Kind => kind;
        long IJniSlot.Value => value;
    }
}
