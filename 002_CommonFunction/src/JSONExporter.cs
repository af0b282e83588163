/*
 * Runs raw SQL against the stored SQLiteDatabase and turns each result row into a dictionary keyed
 * by column name. GetDataList builds flat rows. GetNestedDataList moves columns prefixed FAMILY_
 * and CLIENT_ into sub-dictionaries, which pairs with the aliases in Queries.PolicyQuery. Both
 * methods close the cursor in finally, even when the query throws.
 */
using Android.Database;
using Android.Database.Sqlite;

using System;
using System.Collections.Generic;


namespace CommonFunction
{

    public class JSONExporter
    {
        readonly SQLiteDatabase DBCon;
        public JSONExporter(SQLiteDatabase SqlDb)
        {
            DBCon = SqlDb;
        }
        public List<Dictionary<string, object>> GetDataList(string Query)
        {
            List<Dictionary<string, object>> valuePairs = new ();
            ICursor cursor = null;
            try
            {
                // The query text runs exactly as given, with no bound arguments.
                cursor = DBCon.RawQuery(Query, null);
                // MoveToFirst is false for an empty result, so an empty list is returned.
                if (cursor.MoveToFirst())
                {
                    do
                    {
                        // If two columns share a name, the later column's value replaces the
                        // earlier one.
                        Dictionary<string, object> valuePair = new ();

                        for (int i = 0; i < cursor.ColumnCount; i++)
                        {
                            // SQL NULL becomes an empty string, not null, so a null value and an
                            // empty text value look the same.
                            if (cursor.GetType(i) == FieldType.Null)
                                valuePair[cursor.GetColumnName(i)] = "";
                            else if (cursor.GetType(i) == FieldType.Float)
                                valuePair[cursor.GetColumnName(i)] = cursor.GetDouble(i);
                            else
                            {
                                switch (cursor.GetType(i))
                                {
                                    case FieldType.Blob:
                                        valuePair[cursor.GetColumnName(i)] = cursor.GetBlob(i);
                                        break;
                                    case FieldType.Float:
                                        valuePair[cursor.GetColumnName(i)] = cursor.GetFloat(i);
                                        break;
                                    case FieldType.Integer:
                                        // This path reads integers with GetInt, while
                                        // GetColumnValue reads them with GetLong.
                                        valuePair[cursor.GetColumnName(i)] = cursor.GetInt(i);
                                        break;
                                    case FieldType.String:
                                        valuePair[cursor.GetColumnName(i)] = cursor.GetString(i);
                                        break;
                                }
                            }
                        }
                        valuePairs.Add(valuePair);
                    } while (cursor.MoveToNext());
                }
            }
            finally
            {
                cursor?.Close();
            }
            return valuePairs;
        }
        public List<Dictionary<string, object>> GetNestedDataList(string Query)
        {
            List<Dictionary<string, object>> valuePairs = new List<Dictionary<string, object>>();

            ICursor cursor = null;
            try
            {
                cursor = DBCon.RawQuery(Query, null);
                if (cursor.MoveToFirst())
                {
                    do
                    {
                        Dictionary<string, object> valuePair = new();
                        Dictionary<string, object> FamilyValues = new ();
                        Dictionary<string, object> ClientValues = new ();

                        for (int i = 0; i < cursor.ColumnCount; i++)
                        {
                            string ColumnName = cursor.GetColumnName(i);
                            object value = GetColumnValue(cursor, i);
                            // Family is tested before client. Replace strips every occurrence of
                            // the prefix, so FAMILY_ADDRESS becomes ADDRESS.
                            if (ColumnName.StartsWith(Queries.FamilyIdentity))
                            {
                                FamilyValues[ColumnName.Replace(Queries.FamilyIdentity, "")] = value;
                                continue;
                            }
                            if (ColumnName.StartsWith(Queries.ClientIdentity))
                            {
                                ClientValues[ColumnName.Replace(Queries.ClientIdentity, "")] = value;
                                continue;
                            }
                            valuePair[ColumnName] = value;

                        }
                        // These keys are added after the loop, so both are present on every row,
                        // even when empty. They overwrite any plain column named FAMILY or CLIENT.
                        valuePair[Queries.FamilyProp] = FamilyValues;
                        valuePair[Queries.CLientProp] = ClientValues;

                        valuePairs.Add(valuePair);
                    } while (cursor.MoveToNext());
                }
            }
            finally
            {
                cursor?.Close();
            }
            return valuePairs;
        }

        /// <summary>
        /// Null and any unlisted type give an empty string. Integers come back as long and floats
        /// as double.
        /// </summary>
        private object GetColumnValue(ICursor Cursor, int ColumnIndex)
        {
            return Cursor.GetType(ColumnIndex) switch
            {
                FieldType.Null => "",
                FieldType.Integer => Cursor.GetLong(ColumnIndex),
                FieldType.Float => Cursor.GetDouble(ColumnIndex),
                FieldType.String => Cursor.GetString(ColumnIndex),
                FieldType.Blob => Cursor.GetBlob(ColumnIndex),
                _ => ""
            };
        }
    }
}
