/*
 * Native callback shape: environment, object, reference, three booleans, reference; returns
 * nothing.
 */
using System;
using Android.Runtime;

internal delegate void _JniMarshal_PPLZZZL_V (IntPtr jnienv, IntPtr klass, IntPtr p0, bool p1, bool p2, bool p3, IntPtr p4);
