/*
 * Native callback shape: environment, object, reference, two booleans, reference; returns nothing.
 */
using System;
using Android.Runtime;

internal delegate void _JniMarshal_PPLZZL_V (IntPtr jnienv, IntPtr klass, IntPtr p0, bool p1, bool p2, IntPtr p3);
