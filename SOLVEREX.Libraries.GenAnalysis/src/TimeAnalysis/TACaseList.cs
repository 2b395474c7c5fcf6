/*
 * Lists cases. ToString joins their case keys with ';' and SplitCaseKeys reverses it, so cases
 * keyed A|B and C give "A|B;C" and back.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    public class TACaseList : List<TACase>
    {
        public const Char CASE_TOKEN = ';';

        public override string ToString()
        {
            return string.Join(CASE_TOKEN.ToString(), this.Select(x => x.CaseKey).ToArray());
        }

        public static IEnumerable<string> SplitCaseKeys(string sJoinedCases)
        {
            return sJoinedCases.Split(CASE_TOKEN);
        }
    }
}
