/*
 * Native callback shape: environment, object handle and one reference, returning bool.
 */
using System;
using Android.Runtime;

internal delegate bool _JniMarshal_PPL_Z (IntPtr jnienv, IntPtr klass, IntPtr p0);
