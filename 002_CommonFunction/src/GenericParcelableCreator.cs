/*
 * An Android parcel creator that hands CreateFromParcel to a supplied function and builds typed
 * arrays for NewArray. CommisionSerializecs uses it as its CREATOR.
 */
using Android.OS;
using CommonFunctions;
using Java.Lang;
using System;

namespace CommonFunction
{
    public class GenericParcelableCreator<T> : Java.Lang.Object, IParcelableCreator where T : Java.Lang.Object, new()
    {
        readonly Func<Parcel, T> CreateFromParcelFunc;

        public GenericParcelableCreator(Func<Parcel, T> createFromParcelFunc)
        {
            this.CreateFromParcelFunc= createFromParcelFunc;
        }

        public Java.Lang.Object CreateFromParcel(Parcel parcel)
        {
            return CreateFromParcelFunc(parcel);
        }

        public Java.Lang.Object[] NewArray(int size)
        {
            // A T[] is returned as Java.Lang.Object[], with every slot null, for Android to fill.
            return new T[size];
        }
    }
}
