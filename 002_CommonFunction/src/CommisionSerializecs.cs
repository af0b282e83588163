/*
 * Carries a Commission value through an Android Parcel. WriteToParcel writes six doubles and then
 * two strings, and the protected constructor reads them back in that same order. Any field that is
 * added or reordered must change in both places. Android finds the exported CREATOR, whose creator
 * calls that constructor.
 */
using Android.OS;
using Android.Runtime;
using CommonFunctions;
using Java.Lang;
using System;

namespace CommonFunction
{
    public class CommisionSerializecs: Java.Lang.Object, IParcelable
    {
        public CommonFunctions.CommonFunctions.Commission Comms { get; set; }
        public CommisionSerializecs()
        {

        }
        /// <summary>
        /// Reads must match the write order in WriteToParcel exactly, because a Parcel holds no
        /// field names and reads values by position.
        /// </summary>
        protected CommisionSerializecs(Parcel source)
        {
            Comms = new CommonFunctions.CommonFunctions.Commission
            {
                FirstComm= source.ReadDouble(),
                SecondComm= source.ReadDouble(),
                ThirdComm= source.ReadDouble(),
                SubComm= source.ReadDouble(),
                BonusComm= source.ReadDouble(),
                SingleComm= source.ReadDouble(),
                BillDate= source.ReadString(),
                PayDate= source.ReadString(),
            };
        }
        /// <summary>
        /// Returning 0 tells Android that the parcel holds no file descriptors.
        /// </summary>
        public int DescribeContents()
        {
            return 0;
        }

        /// <summary>
        /// Comms must be set before Android calls this, since every line reads a member of it.
        /// </summary>
        public void WriteToParcel(Parcel dest, [GeneratedEnum] ParcelableWriteFlags flags)
        {
            dest.WriteDouble(Comms.FirstComm);
            dest.WriteDouble(Comms.SecondComm);
            dest.WriteDouble(Comms.ThirdComm);
            dest.WriteDouble(Comms.SubComm);
            dest.WriteDouble(Comms.BonusComm);
            dest.WriteDouble(Comms.SingleComm);
            dest.WriteString(Comms.BillDate);
            dest.WriteString(Comms.PayDate);
        }

        /// <summary>
        /// Android looks up the static CREATOR field by name, so the export name must stay exactly
        /// "CREATOR".
        /// </summary>
        [Java.Interop.ExportField("CREATOR")]
        public static GenericParcelableCreator<CommisionSerializecs> GetCreator()
        {
            return Creator;
        }

        static readonly GenericParcelableCreator<CommisionSerializecs> Creator =
            new GenericParcelableCreator<CommisionSerializecs>((parcel) => new CommisionSerializecs(parcel));
    }
}
