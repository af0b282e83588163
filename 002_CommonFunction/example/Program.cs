// Runs the library's parcel, export and plan-rule calls on data it makes and prints what came back.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Android.Database.Sqlite;
using Android.OS;
using CommonFunction;
using CommonFunction.Resources;

// Formats a value with its runtime type name, so the output tells an int from a long or a string.
// A dictionary, such as the FAMILY and CLIENT groups of step 3, is formatted recursively. A byte
// array prints as hex, and null prints as an empty name in empty parentheses.
static string Show(object value) => value switch
{
    Dictionary<string, object> d => "{" + string.Join(", ", d.Select(p => p.Key + "=" + Show(p.Value))) + "}",
    byte[] b => "byte[] " + Convert.ToHexString(b),
    _ => $"{value} ({value?.GetType().Name})",
};

// 1. A commission through a Parcel and back through the exported creator.
var sent = new CommisionSerializecs
{
    Comms = new CommonFunctions.CommonFunctions.Commission
    {
        FirstComm = 1250.5, SecondComm = 300, ThirdComm = 75.25, SubComm = 12, BonusComm = 480, SingleComm = 90.75,
        BillDate = "31/03/2024", PayDate = "15/04/2024",
    },
};
var parcel = Parcel.Obtain();
sent.WriteToParcel(parcel, ParcelableWriteFlags.None);
// Rewinds to the first value, because the writes left the position past the last one and the
// creator reads from wherever the position stands.
parcel.SetDataPosition(0);
// The creator returns a Java.Lang.Object, so the cast recovers the commission type.
var back = (CommisionSerializecs)CommisionSerializecs.GetCreator().CreateFromParcel(parcel);
var c = back.Comms;
Console.WriteLine($"1. Parcel: {c.FirstComm} {c.SecondComm} {c.ThirdComm} {c.SubComm} {c.BonusComm} {c.SingleComm} {c.BillDate} {c.PayDate}; NewArray(3) -> {CommisionSerializecs.GetCreator().NewArray(3).Length} slots");

// 2 and 3. Exports from an SQLite database with the policy tables.
var db = SQLiteDatabase.OpenOrCreateDatabase(":memory:", null);
// Schema.sql has to be in the output folder, since the inserts below need its tables.
db.ExecSQL(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")));
db.ExecSQL(@"INSERT INTO AGENT VALUES ('AG01');
    INSERT INTO FAMILY VALUES ('F1', '12 Park Road', 'rao@example.com', '9800000001', 'K. Rao');
    INSERT INTO CLIENT VALUES ('F1', 'P1', 'K. Rao', '9800000001', '01/02/1970', '01/02/1970', 'M', '12 Park Road', 'rao@example.com');
    INSERT INTO POLICIES (POLICY_NO, ISSUE_DATE, PLAN, TERM, PPT, PREMIUM, SUM_ASSURED, AGCODE, STATUS, FAMILYCODE, PERSCODE, NEFT)
        VALUES ('100200300', '28/03/2015', '814', 21, 21, 5120.0, 500000, 'AG01', 'IF', 'F1', 'P1', NULL);");
var exporter = new JSONExporter(db);
// X'CAFE' is an SQL blob literal, so SIGN comes back as a byte array, and the NULL NEFT comes back
// as an empty string.
foreach (var row in exporter.GetDataList("SELECT _ID, POLICY_NO, PLAN, TERM, NEFT, X'CAFE' AS SIGN FROM POLICIES"))
    Console.WriteLine("2. GetDataList: " + Show(row));
// PolicyQuery takes the ORDER BY clause as its {0} placeholder.
foreach (var row in exporter.GetNestedDataList(string.Format(Queries.PolicyQuery, "ORDER BY P._ID")))
    Console.WriteLine($"3. GetNestedDataList: POLICY_NO={row["POLICY_NO"]} FAMILY={Show(row["FAMILY"])} CLIENT={Show(row["CLIENT"])}");
db.Close();

// 4 and 5. Plan rules.
var income = new IncomeBenefitCalculator();
Console.WriteLine("4. Income benefit start year: " + string.Join(", ", new[] { 4, 5, 8, 9, 12, 16, 17 }.Select(t => $"{t}->{income.GetIncomeBenefitStartYear(t)}")));
var bonus = new IBonusCategory();
Console.WriteLine("5. Bonus category: " + string.Join(", ", new[] { "2", "14", "814", "914", "818", "945", "160", "999" }.Select(p => $"{p}->'{bonus.GetBonusCategory(p)}'")));
