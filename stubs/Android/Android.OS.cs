// Stand-in for the Android host: Android.OS parcels, which keep the written values in order.
using System.Collections.Generic;

namespace Android.OS
{
    public sealed class Parcel
    {
        readonly List<object> values = new List<object>();
        int position;

        public static Parcel Obtain() => new Parcel();

        public void SetDataPosition(int pos) => position = pos;

        /// <summary>
        /// Inserts ahead of later values, where Android overwrites from the data position.
        /// </summary>
        public void WriteDouble(double val) => values.Insert(position++, val);

        public void WriteString(string val) => values.Insert(position++, val);

        public double ReadDouble() => (double)values[position++];

        public string ReadString() => (string)values[position++];

        public void Recycle() => values.Clear();
    }

    [System.Flags]
    public enum ParcelableWriteFlags
    {
        None = 0,
    }

    public interface IParcelable
    {
        int DescribeContents();
        void WriteToParcel(Parcel dest, ParcelableWriteFlags flags);
    }

    public interface IParcelableCreator
    {
        Java.Lang.Object CreateFromParcel(Parcel source);
        Java.Lang.Object[] NewArray(int size);
    }
}
