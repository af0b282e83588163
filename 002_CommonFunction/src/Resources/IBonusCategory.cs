/*
 * Maps a plan number, passed as a string, to a bonus category code. Plans not listed, and plans
 * 160 and 178, yield an empty string.
 */
using System;

namespace CommonFunction.Resources
{
    public class IBonusCategory
    {
        /// <summary>
        /// Convert.ToInt32 turns null into 0, which yields an empty string. Text that is not
        /// numeric throws FormatException, and a value out of int range throws OverflowException.
        /// </summary>
        public string GetBonusCategory(string Plan)
        {
            // Empty is the result for any plan that no case assigns.
            string IncCategory = "";

            switch (Convert.ToInt32(Plan))
            {
                // Fourteen plan numbers share the WL code.
                case 2:
                case 5:
                case 8:
                case 27:
                case 28:
                case 35:
                case 36:
                case 37:
                case 38:
                case 49:
                case 77:
                case 78:
                case 85:
                case 86:
                    IncCategory = "WL";
                    break;
                // Twenty-six plan numbers share the EN code.
                case 14:
                case 17:
                case 34:
                case 39:
                case 40:
                case 41:
                case 42:
                case 50:
                case 54:
                case 66:
                case 79:
                case 80:
                case 81:
                case 84:
                case 87:
                case 90:
                case 91:
                case 92:
                case 95:
                case 101:
                case 102:
                case 103:
                case 109:
                case 110:
                case 121:
                case 122:
                    IncCategory = "EN";
                    break;
                // Plans 48, 88 and 89 map to JMJS, while plan 133 maps to the separate JMTC code.
                case 48:
                case 88:
                case 89:
                    IncCategory = "JMJS";
                    break;
                case 133:
                    IncCategory = "JMTC";
                    break;
                case 24:
                case 25:
                case 26:
                case 73:
                case 74:
                case 75:
                case 76:
                case 93:
                    IncCategory = "MB";
                    break;
                // JS and JSRK are separate codes: plans 106 to 108 give JS, and plan 147 gives
                // JSRK.
                case 106:
                case 107:
                case 108:
                    IncCategory = "JS";
                    break;
                case 147:
                    IncCategory = "JSRK";
                    break;
                case 148:
                    IncCategory = "JD";
                    break;
                case 149:
                    IncCategory = "JA";
                    break;
                case 152:
                    IncCategory = "JR";
                    break;
                // Plan 160 has a case of its own but assigns nothing, so it returns an empty
                // string, as plan 178 does below.
                case 160:
                    break;
                case 168:
                    IncCategory = "JANU";
                    break;
                case 178:
                    break;
                case 182:
                    IncCategory = "JM";
                    break;
                case 184:
                    IncCategory = "CC";
                    break;
                case 185:
                    IncCategory = "CF";
                    break;
                case 186:
                    IncCategory = "JA186";
                    break;
                case 192:
                    IncCategory = "JB1";
                    break;
                // From here on, most paired plans in the 900s map to the code of their 800
                // counterpart, for example 914 gives "814". Plan 818 is the exception and maps to
                // "812".
                case 812:
                case 818:
                    IncCategory = "812";
                    break;
                case 814:
                case 914:
                    IncCategory = "814";
                    break;
                case 817:
                case 917:
                    IncCategory = "817";
                    break;
                case 821:
                case 921:
                    IncCategory = "821";
                    break;
                case 820:
                case 920:
                    IncCategory = "820";
                    break;
                case 815:
                case 915:
                    IncCategory = "815";
                    break;
                // Plans 830 and 838 have no 900 partner, so 930 and 938 return an empty string.
                case 830:
                    IncCategory = "830";
                    break;
                case 832:
                case 932:
                    IncCategory = "832";
                    break;
                case 833:
                case 933:
                    IncCategory = "833";
                    break;
                case 834:
                case 934:
                    IncCategory = "834";
                    break;
                case 836:
                case 936:
                    IncCategory = "836";
                    break;
                case 838:
                    IncCategory = "838";
                    break;
                // Plans 845 and 945 give "84520", not "845", which breaks the pattern of the cases
                // above.
                case 845:
                case 945:
                    IncCategory="84520";
                    break;
            }

            return IncCategory;
        }

    }
}
