/*
 * Native callback shape: environment, object handle, one reference and an int.
 */
using System;
using Android.Runtime;

internal delegate void _JniMarshal_PPLI_V (IntPtr jnienv, IntPtr klass, IntPtr p0, int p1);
