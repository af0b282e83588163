// Stand-in for the Android host: one JNI argument slot; it remembers its kind so calls can check it against the signature.
using System;

namespace Android.Runtime
{
    internal interface IJniSlot
    {
        char Kind { get; }
        long Value { get; }
    }

    public readonly struct JValue : IJniSlot
    {
        readonly long value;
        readonly char kind;

        public JValue (bool value) { this.value = value ? 1 : 0; kind = 'Z'; }
        public JValue (int value) { this.value = value; kind = 'I'; }
        public JValue (IntPtr value) { this.value = (long) value; kind = 'L'; }

        char IJniSlot.Kind => kind;
        long IJniSlot.Value => value;
    }
}
