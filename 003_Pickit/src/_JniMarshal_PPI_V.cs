/*
 * Native callback shape: JNI environment, object handle and an int; returns nothing.
 */
using System;
using Android.Runtime;

internal delegate void _JniMarshal_PPI_V (IntPtr jnienv, IntPtr klass, int p0);
