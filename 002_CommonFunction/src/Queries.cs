/*
 * Holds shared SQL text and result key names. PolicyQuery gives family columns the alias prefix
 * FAMILY_ and client columns the prefix CLIENT_. JSONExporter.GetNestedDataList strips those
 * prefixes and stores the values under FAMILY and CLIENT.
 */
namespace CommonFunction
{
    public static class Queries
    {
        public static string AgentProp = "AGENT";
        public static string SettingsProp = "SETTINGS";
        public static string SelectAllSettings = "SELECT * FROM SETTINGS";
        public static string SelectAllAgent = "SELECT * FROM AGENT";

        public static string PolicyProp = "POLICIES";
        public static string FamilyProp = "FAMILY";
        /// <summary>
        /// These prefixes must match the aliases in PolicyQuery exactly, or the columns stay on the
        /// top-level row.
        /// </summary>
        public static string FamilyIdentity = "FAMILY_";
        public static string ClientIdentity = "CLIENT_";
        public static string CLientProp = "CLIENT";
        /// <summary>
        /// The trailing {0} is a composite format placeholder. It must be filled, for example with
        /// a WHERE clause or an empty string, before the query is run. The LEFT JOINs keep a policy
        /// row even when no family or client row matches, and those columns then read as NULL.
        /// </summary>
        public static string PolicyQuery = @"
            SELECT P._ID, P.POLICY_NO, P.ISSUE_DATE, P.COMP_DATE, P.PAYMENT_MODE, P.PREMIUM, P.SUM_ASSURED, P.PLAN, P.TERM, P.PPT, P.NEXT_PREMIUM, P.AGCODE, P.STATUS, P.AGE, P.NEFT, P.NACH, 
            F.FAMILYCODE AS 'FAMILY_FAMILYCODE', F.ADDRESS AS 'FAMILY_ADDRESS', F.EMAIL AS 'FAMILY_EMAIL', F.MOBILENO AS 'FAMILY_MOBILENO', 
            F.HEADNAME AS 'FAMILY_HEADNAME', C.FAMILYCODE AS 'CLIENT_FAMILYCODE', C.PERSCODE AS 'CLIENT_PERSCODE', C.NAME AS 'CLIENT_NAME', C.MOBILENO AS 'CLIENT_MOBILENO', 
            C.DOB_R AS 'CLIENT_DOB_R', C.DOB_A AS 'CLIENT_DOB_A', C.SEX AS 'CLIENT_SEX', C.ADDRESS AS 'CLIENT_ADDRESS', C.EMAIL AS 'CLIENT_EMAIL' 
            FROM POLICIES P LEFT JOIN FAMILY F ON P.FAMILYCODE = F.FAMILYCODE LEFT JOIN CLIENT C ON P.PERSCODE = C.PERSCODE AND P.FAMILYCODE = C.FAMILYCODE LEFT JOIN AGENT A ON P.AGCODE = A.LOGIN {0}";

    }
}
