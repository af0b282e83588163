namespace CommonFunctions
{
    public class CommonFunctions
    {
        /// <summary>
        /// One commission statement, as CommisionSerializecs writes it to and reads it from a Parcel.
        /// </summary>
        public class Commission
        {
            public double FirstComm { get; set; }
            public double SecondComm { get; set; }
            public double ThirdComm { get; set; }
            public double SubComm { get; set; }
            public double BonusComm { get; set; }
            public double SingleComm { get; set; }
            public string BillDate { get; set; }
            public string PayDate { get; set; }
        }

        /// <summary>
        /// Which batch calculation finished (IOnCalcualtionSuccess); no calculation names a value yet.
        /// </summary>
        public enum CalculationType
        {
        }
    }
}
