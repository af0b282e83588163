/*
 * Maps a premium-paying term to the year in which income benefits start. Terms 5 to 8 all give 11,
 * and terms 9 to 16 each give the term plus 3.
 */
using System.Collections.Generic;

namespace CommonFunction
{
    public class IncomeBenefitCalculator
    {
        private static readonly Dictionary<int, int>  StartYearMap = new Dictionary<int, int>
            {
                {5, 11}, {6, 11}, {7, 11}, {8, 11},
                {9, 12}, {10, 13}, {11, 14}, {12, 15},
                {13, 16}, {14, 17}, {15, 18}, {16, 19}
            };

        public int GetIncomeBenefitStartYear(int PayingTerm)
        {
            if (StartYearMap.TryGetValue(PayingTerm, out int StartYear))
            {
                return StartYear;
            }
            // For example, a term of 4 or 17 is not in the map and yields 0.
            return 0; // Default when no match is found
        }
    }
}
