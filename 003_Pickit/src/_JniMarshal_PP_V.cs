/*
 * Native callback shape taking only the JNI environment and object handle.
 */
using System;
using Android.Runtime;

internal delegate void _JniMarshal_PP_V (IntPtr jnienv, IntPtr klass);
