using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Android.Database.Sqlite;
using Android.OS;
using CommonFunction;
using CommonFunction.Resources;
using Microsoft.Data.Sqlite;
using Xunit;

public class CommonFunctionTests
{
    /// <summary>
    /// Each call opens its own in-memory database, because every connection to :memory: gets a
    /// separate one. Schema.sql has to be copied to the output folder.
    /// </summary>
    static SQLiteDatabase PolicyDb()
    {
        var db = SQLiteDatabase.OpenOrCreateDatabase(":memory:", null);
        db.ExecSQL(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")));
        return db;
    }

    [Fact]
    public void CommissionComesBackFromParcelInOrder()
    {
        var comms = new CommonFunctions.CommonFunctions.Commission
        {
            FirstComm = 1, SecondComm = 2, ThirdComm = 3, SubComm = 4, BonusComm = 5, SingleComm = 6,
            BillDate = "01/04/2024", PayDate = "15/04/2024",
        };
        var parcel = Parcel.Obtain();
        new CommisionSerializecs { Comms = comms }.WriteToParcel(parcel, ParcelableWriteFlags.None);
        parcel.SetDataPosition(0);

        var back = ((CommisionSerializecs)CommisionSerializecs.GetCreator().CreateFromParcel(parcel)).Comms;

        // Six distinct numbers catch two fields read back in swapped order, and comparing object
        // arrays checks the doubles and strings together.
        Assert.Equal(new object[] { 1.0, 2.0, 3.0, 4.0, 5.0, 6.0, "01/04/2024", "15/04/2024" },
            new object[] { back.FirstComm, back.SecondComm, back.ThirdComm, back.SubComm, back.BonusComm, back.SingleComm, back.BillDate, back.PayDate });
        var slots = CommisionSerializecs.GetCreator().NewArray(4);
        Assert.Equal(4, slots.Length);
        Assert.All(slots, Assert.Null);
    }

    [Fact]
    public void GetDataListGivesOneDictionaryPerRowWithPlainTypes()
    {
        var db = PolicyDb();
        db.ExecSQL("INSERT INTO POLICIES (POLICY_NO, TERM, NEFT, PREMIUM) VALUES ('P-1', 21, NULL, 1234.5), ('P-2', 15, 'Y', 12.5)");

        var rows = new JSONExporter(db).GetDataList("SELECT _ID, POLICY_NO, TERM, NEFT, X'0102' AS SIGN, PREMIUM FROM POLICIES ORDER BY _ID");

        Assert.Equal(2, rows.Count);
        // GetDataList gives integer columns as int, so a long would fail here, while
        // GetNestedDataList keeps them as long, as the nested test's 1L expects.
        Assert.Equal(1, rows[0]["_ID"]);
        Assert.Equal("P-1", rows[0]["POLICY_NO"]);
        Assert.Equal(21, rows[0]["TERM"]);
        // An SQL NULL comes back as an empty string, not null.
        Assert.Equal("", rows[0]["NEFT"]);
        Assert.Equal(new byte[] { 1, 2 }, rows[0]["SIGN"]);
        Assert.Equal("Y", rows[1]["NEFT"]);
        Assert.Equal(new object[] { 1234.5, 12.5 }, rows.Select(r => r["PREMIUM"]));
    }

    [Fact]
    public void GetDataListGivesEmptyListForNoRowsAndPassesQueryFailuresOn()
    {
        var db = PolicyDb();
        var exporter = new JSONExporter(db);

        Assert.Empty(exporter.GetDataList("SELECT * FROM POLICIES"));
        // An unknown table fails while the query is compiled, before any rows are read.
        Assert.Throws<SqliteException>(() => exporter.GetDataList("SELECT * FROM NO_SUCH_TABLE"));
        // Fails while the rows are read, after the cursor is open (the finally path that closes it).
        Assert.Throws<SqliteException>(() => exporter.GetDataList("SELECT abs(-9223372036854775808)"));
    }

    [Fact]
    public void GetNestedDataListGroupsFamilyAndClientColumns()
    {
        var db = PolicyDb();
        db.ExecSQL(@"INSERT INTO AGENT VALUES ('AG1');
            INSERT INTO FAMILY (FAMILYCODE, HEADNAME) VALUES ('F1', 'Rao');
            INSERT INTO CLIENT (FAMILYCODE, PERSCODE, NAME) VALUES ('F1', 'C1', 'Rao Jr');
            INSERT INTO POLICIES (_ID, POLICY_NO, AGCODE, FAMILYCODE, PERSCODE) VALUES (1, 'P-1', 'AG1', 'F1', 'C1'), (2, 'P-2', 'AG1', 'F9', 'C9');");

        var rows = new JSONExporter(db).GetNestedDataList(string.Format(Queries.PolicyQuery, "ORDER BY P._ID"));

        Assert.Equal(2, rows.Count);
        Assert.Equal(1L, rows[0]["_ID"]);
        Assert.Equal("P-1", rows[0]["POLICY_NO"]);
        // No column prefixed FAMILY_ or CLIENT_ may stay at the top level; the family and client
        // columns are read from the FAMILY and CLIENT groups instead.
        Assert.DoesNotContain(rows[0].Keys, k => k.StartsWith("FAMILY_") || k.StartsWith("CLIENT_"));
        var family = (Dictionary<string, object>)rows[0]["FAMILY"];
        var client = (Dictionary<string, object>)rows[0]["CLIENT"];
        // The group's keys must come in exactly this order.
        Assert.Equal(new[] { "FAMILYCODE", "ADDRESS", "EMAIL", "MOBILENO", "HEADNAME" }, family.Keys);
        Assert.Equal("Rao", family["HEADNAME"]);
        Assert.Equal("Rao Jr", client["NAME"]);
        Assert.Equal("C1", client["PERSCODE"]);
        // No family or client row: both groups are still there, their columns empty.
        Assert.Equal("", ((Dictionary<string, object>)rows[1]["FAMILY"])["FAMILYCODE"]);
        Assert.Equal("", ((Dictionary<string, object>)rows[1]["CLIENT"])["NAME"]);
    }

    [Fact]
    public void IncomeBenefitStartYearFollowsTheTable()
    {
        var calc = new IncomeBenefitCalculator();
        // Terms 4 and 17 fall outside the table and give 0. Terms 5 to 8 start in year 11, 9 in
        // year 12, 12 in year 15 and 16 in year 19.
        Assert.Equal(new[] { 0, 11, 11, 12, 15, 19, 0 },
            new[] { 4, 5, 8, 9, 12, 16, 17 }.Select(calc.GetIncomeBenefitStartYear));
    }

    [Fact]
    public void BonusCategoryFollowsThePlanGroups()
    {
        var bonus = new IBonusCategory();
        // A null plan gives an empty category, like an unknown plan, while a plan that is not a
        // number, such as A14, throws FormatException.
        string[] plans = { "2", "14", "48", "133", "24", "106", "147", "168", "812", "818", "914", "945", "160", "178", "999", null };
        string[] categories = { "WL", "EN", "JMJS", "JMTC", "MB", "JS", "JSRK", "JANU", "812", "812", "814", "84520", "", "", "", "" };
        Assert.Equal(categories, plans.Select(bonus.GetBonusCategory));
        Assert.Throws<FormatException>(() => bonus.GetBonusCategory("A14"));
    }

    [Fact]
    public void DatabaseLockersNotifiesOnlyWhenTheDatabaseIsCleared()
    {
        var lockers = new DatabaseLockers();
        var raised = new List<string>();
        lockers.PropertyChanged += (sender, e) => raised.Add(e.PropertyName);

        // Setting a database raises no event; only setting it back to null notifies, with the
        // property's name.
        lockers.ISQLiteDatabase = SQLiteDatabase.OpenOrCreateDatabase(":memory:", null);
        Assert.Empty(raised);
        lockers.ISQLiteDatabase = null;
        Assert.Equal(new[] { "ISQLiteDatabase" }, raised);
    }
}
