/*
 * Holds an ordered list of reclassification rules for one column and turns each rule into the text
 * of an SQL update clause. The whole list round-trips through one string: the constructor splits
 * it on '|' and deserializes each piece through Utils, and ToString serializes each rule with
 * RuleString and joins them with '|'. Rules are edited in place through add, delete and move
 * calls. Order is kept because clauses are fetched by index through ToSQL(int). Each clause holds
 * {0} wherever the column name goes, to be filled by string formatting.
 */
using Melvevan.Libraries.VelviTia.Serialization;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public class cDataClassifier
    {
        private string m_sColumnName;

        private List<cClassificationRule> m_lstRules = new List<cClassificationRule>();

        #region CTOR
        /// <summary>
        /// A null or empty definition gives no rules. Any other string gives one rule per
        /// '|'-separated piece, so an empty piece is still passed to deserialization.
        /// </summary>
        public cDataClassifier(string sDefinitionString)
        {
            if (!String.IsNullOrEmpty(sDefinitionString))
            {
                string[] sRules = sDefinitionString.Split('|');

                Array.ForEach(sRules, sRule => m_lstRules.Add(new cClassificationRule(sRule)));
            }
        }
        #endregion

        public string ColumnName
        {
            get { return m_sColumnName; }
            set { m_sColumnName = value; }
        }

        public void DeleteRule(cClassificationRule oRule)
        {
            m_lstRules.Remove(oRule);
        }

        public void AddRule(cClassificationRule oRule)
        {
            m_lstRules.Add(oRule);
        }

        /// <summary>
        /// Swaps the rule with its neighbour above or below, and a move past either end is ignored.
        /// For example, with [A,B,C], moving C up removes it from index 2 and inserts it at 1,
        /// giving [A,C,B].
        /// </summary>
        public void MoveRule(cClassificationRule oRule, bool bMoveUp)
        {
            int iIndexOfRule = m_lstRules.IndexOf(oRule);
            int iIndexToMove = iIndexOfRule + (bMoveUp ? -1 : 1);

            if (iIndexToMove >= 0 & iIndexToMove < m_lstRules.Count)
            {
                m_lstRules.RemoveAt(iIndexOfRule);
                m_lstRules.Insert(iIndexToMove, oRule);
            }
        }

        /// <summary>
        /// Returns the live list, not a copy, so changes made through it alter this classifier and
        /// its ToString output.
        /// </summary>
        public List<cClassificationRule> GetRules()
        {
            return m_lstRules;
        }

        public List<cClassificationRule> GetActiveRules()
        {
            return m_lstRules.Where(r => r.Active).ToList();
        }

        /// <summary>
        /// Counts the same rules that GetActiveRules returns.
        /// </summary>
        public int GetActiveRuleCount()
        {
            int iCount = 0;
            m_lstRules.ForEach(delegate (cClassificationRule oRule)
            {
                if (oRule.Active)
                    iCount++;
            });

            return iCount;
        }

        /// <summary>
        /// Includes inactive rules, one entry per rule in list order, so positions match the
        /// indexes used by ToSQL(int).
        /// </summary>
        public List<string> GetRuleReplacementDataList()
        {
            List<string> lstList = new List<string>();
            m_lstRules.ForEach(oRule => lstList.Add(oRule.ReplacementData));
            return lstList;
        }

        /// <summary>
        /// An index outside the list throws ArgumentOutOfRangeException, and an inactive rule gives
        /// an empty string.
        /// </summary>
        public string ToSQL(int iRule)
        {
            return m_lstRules[iRule].ToSQL();
        }

        public override string ToString()
        {
            string sRet = "";

            m_lstRules.ForEach(delegate (cClassificationRule oRule)
            {
                sRet += oRule.RuleString() + "|";
            });

            // Drops only the final separator. With no rules the result is empty, which the
            // constructor reads back as no rules.
            if (sRet.EndsWith("|")) sRet = sRet.Remove(sRet.Length - 1, 1);

            return sRet;
        }

        /// <summary>
        /// A single rule: a match condition made of the rule type, the values and number or string
        /// typing, plus what to write into matching rows, either a constant or a case or trim
        /// conversion. RuleString and the string constructor convert it to and from text through
        /// Utils.
        /// </summary>
        [Serializable]
        public class cClassificationRule
        {
            #region Enums
            public enum eRuleType
            {
                List,
                Range,
                IsLike,
                IsNotLike
            }

            public enum eReplacementType
            {
                Constant,
                UpperCase,
                LowerCase,
                Trim = 4
            }

            public enum eVariableType
            {
                vt_String,
                vt_Number
            }
            #endregion

            /// <summary>
            /// A value equal to this marker is not matched as text. ToSQL turns it into an IS NULL
            /// or IS NOT NULL test on the column.
            /// </summary>
            public const string NULLDATA = "<<Empty>>";

            #region Constants
            private const string CONST_RULE_TYPE = "RuleType";
            private const string CONST_VALUES_LIST = "ValuesList";
            private const string CONST_REPLACEMENT_DATA = "ReplacementData";
            private const string CONST_ACTIVE = "Active";
            private const string CONST_VARIABLE_TYPE = "VariableType";
            #endregion

            public eRuleType RuleType { get; set; } = eRuleType.IsLike;
            public string ReplacementData { get; set; }
            public eReplacementType ReplacementType { get; set; } = eReplacementType.Constant;

            /// <summary>
            /// Values are stored as objects, but ToSQL's like rules read every entry as a string.
            /// </summary>
            private ArrayList m_alValues = new ArrayList();

            public eVariableType VariableType { get; set; } = eVariableType.vt_String;
            public Type DataType { get; set; }

            public bool Active { get; set; } = true;

            #region CTOR
            public cClassificationRule()
            {


            }

            /// <summary>
            /// The inverse of RuleString: deserializes the text into a temporary rule and copies
            /// its settings onto this one.
            /// </summary>
            public cClassificationRule(string sRuleString)
            {
                var oRule = Utils.DeserializeObject<cClassificationRule>(sRuleString);

                RuleType = oRule.RuleType;
                ReplacementData = oRule.ReplacementData;
                ReplacementType = oRule.ReplacementType;
                // The values list is taken over, not copied, so this rule and the temporary share
                // it.
                Values = oRule.Values;
                Active = oRule.Active;
                VariableType = oRule.VariableType;
            }

            /// <summary>
            /// Creates a List rule holding one placeholder value and a placeholder replacement.
            /// </summary>
            public cClassificationRule(eVariableType SrcVariableType)
            {
                RuleType = eRuleType.List;
                VariableType = SrcVariableType;

                Values.Add("<<VALUE>>");
                ReplacementData = "<<REPLACE>>";
                Active = true;
            }
            #endregion

            /// <summary>
            /// Replaces all values with the ';'-separated pieces. For example, 'a;;b' gives three
            /// values including an empty one, and an empty string gives one empty value.
            /// </summary>
            public void SetValuesList(string sValueList)
            {
                m_alValues.Clear();
                m_alValues.AddRange(sValueList.Split(';'));
            }

            /// <summary>
            /// Joins with ';', the same separator SetValuesList splits on, so the two round-trip
            /// unless a value itself contains ';'.
            /// </summary>
            public string ValuesList
            {
                get
                {
                    return string.Join(";", Values.ToArray());
                }
            }

            public ArrayList Values
            {
                get { return m_alValues; }
                set { m_alValues = value; }
            }

            private static string EscapeSqlValue(object oValue)
            {
                return Convert.ToString(oValue).Replace("'", "''");
            }

            /// <summary>
            /// A number must parse as a decimal in invariant culture, for example '12.5' or '1e3',
            /// or a FormatException is thrown; it is inserted trimmed and unquoted. Any other value
            /// has its single quotes doubled, so O'Neil becomes O''Neil.
            /// </summary>
            private string FormatSqlValue(object oValue)
            {
                string sValue = Convert.ToString(oValue);
                if (VariableType == eVariableType.vt_Number)
                {
                    decimal dValue;
                    if (!decimal.TryParse(sValue, NumberStyles.Float, CultureInfo.InvariantCulture, out dValue))
                        throw new FormatException(string.Format("'{0}' is not a valid number.", sValue));
                    return sValue.Trim();
                }
                return EscapeSqlValue(sValue);
            }

            /// <summary>
            /// Builds '{0} = &lt;replacement&gt; WHERE &lt;condition&gt;' for an active rule and an
            /// empty string for an inactive one. The NULLDATA marker is removed from a copy of the
            /// values and remembered in bOrNull, so the stored values stay unchanged.
            /// </summary>
            public string ToSQL()
            {
                string sRule = "";
                bool bOrNull = false;
                string sQuote = "";
                ArrayList aDirtyValues = new ArrayList();
                string sRealQuote = "";

                aDirtyValues.AddRange(m_alValues);
                if (Active)
                {
                    switch (VariableType)
                    {
                        case eVariableType.vt_Number:
                            sRealQuote = "";
                            break;
                        case eVariableType.vt_String:
                            sRealQuote = "'";
                            break;
                    }
                    bOrNull = aDirtyValues.Contains(NULLDATA);
                    aDirtyValues.Remove(NULLDATA);

                    switch (ReplacementType)
                    {
                        case cClassificationRule.eReplacementType.Constant:
                            // A Constant replacement is quoted for strings and validated for
                            // numbers through FormatSqlValue. A null ReplacementData becomes an
                            // empty string, which fails the number check.
                            sRule = "{0} = " + sRealQuote + FormatSqlValue(ReplacementData) + sRealQuote + " WHERE ";
                            break;
                        case cClassificationRule.eReplacementType.LowerCase:
                            sRule = "{0} = lower({0}) WHERE ";
                            break;
                        case cClassificationRule.eReplacementType.UpperCase:
                            sRule = "{0} = upper({0}) WHERE ";
                            break;
                        case cClassificationRule.eReplacementType.Trim:
                            sRule = "{0} = trim({0}) WHERE ";
                            break;
                    }

                    switch (RuleType)
                    {
                        case cClassificationRule.eRuleType.IsLike:
                            if (aDirtyValues.Count == 0)
                            {
                                if (bOrNull)
                                    sRule = sRule + "({0} IS NULL)";
                            }
                            else
                            {
                                // Each value becomes a contains-match with % on both sides and its
                                // quotes doubled, and the tests are ORed. For example, a and b
                                // give ({0} LIKE '%a%') OR ({0} LIKE '%b%').
                                foreach (string sData in aDirtyValues)
                                    sRule = sRule + "({0} LIKE '%" + EscapeSqlValue(sData) + "%') OR ";

                                // Strips the OR left after the last test, keeping the space before
                                // it.
                                if (sRule.EndsWith("OR "))
                                    sRule = sRule.Substring(0, sRule.Length - 3);

                                if (bOrNull)
                                    sRule = sRule + " OR ({0} IS NULL)";
                            }
                            break;
                        case cClassificationRule.eRuleType.IsNotLike:
                            if (aDirtyValues.Count == 0)
                            {
                                if (bOrNull)
                                    sRule = sRule + "({0} IS NOT NULL)";
                            }
                            else
                            {
                                // Each value gives a NOT LIKE test and the tests are ANDed, so a
                                // row passes when it lacks all of the values.
                                foreach (string sData in aDirtyValues)
                                    sRule = sRule + "({0} NOT LIKE '%" + EscapeSqlValue(sData) + "%') AND ";

                                if (sRule.EndsWith("AND "))
                                    sRule = sRule.Substring(0, sRule.Length - 4);

                                // With the marker, IS NOT NULL is ANDed after the ANDed tests.
                                // Without it, OR IS NULL is added, because NOT LIKE is never true
                                // for a null column.
                                if (bOrNull)
                                {
                                    sRule = sRule + " AND ({0} IS NOT NULL)";
                                }
                                else
                                {
                                    sRule = sRule + " OR ({0} IS NULL)";
                                }
                            }
                            break;
                        case cClassificationRule.eRuleType.List:

                            if (aDirtyValues.Count == 0)
                            {
                                if (bOrNull)
                                    sRule = sRule + "({0} IS NULL)";
                            }
                            else
                            {
                                // Values are formatted and joined with quote-comma-quote. For
                                // example, strings a and O'Neil give ({0} IN ('a','O''Neil')), and
                                // numbers 1 and 2.5 give ({0} IN (1,2.5)).
                                sRule = sRule + "({0} IN (" + sRealQuote + String.Join(sRealQuote + "," + sRealQuote, aDirtyValues.ToArray().Select(FormatSqlValue)) + sRealQuote + ")) ";

                                if (bOrNull)
                                    sRule = sRule + " OR ({0} IS NULL)";
                            }
                            break;
                        // Values are bounds in stored order: one value gives a lower bound only,
                        // two give an inclusive range, and any values after the second are
                        // ignored.
                        case cClassificationRule.eRuleType.Range:
                            if (aDirtyValues.Count == 0)
                            {
                                if (bOrNull)
                                    sRule = sRule + "({0} IS NULL)";
                            }
                            else if (aDirtyValues.Count == 1)
                            {
                                sRule = sRule + "({0} >= " + sRealQuote + FormatSqlValue(aDirtyValues[0]) + sRealQuote + ") ";
                                if (bOrNull)
                                    sRule = sRule + " OR ({0} IS NULL)";
                            }
                            else if (aDirtyValues.Count >= 2)
                            {
                                // For example, numbers 10 and 20 give ({0} >= 10 AND {0} <= 20),
                                // and strings use quoted bounds.
                                sRule = sRule + "({0} >= " + sRealQuote + FormatSqlValue(aDirtyValues[0]) + sRealQuote + " AND {0} <= " + sRealQuote + FormatSqlValue(aDirtyValues[1]) + sRealQuote + ") ";
                                if (bOrNull)
                                    sRule = sRule + " OR ({0} IS NULL)";
                            }

                            break;
                    }
                }

                return sRule;
            }

            /// <summary>
            /// Serializes this rule through Utils; the string constructor reads the result back.
            /// </summary>
            public string RuleString()
            {
                var s = Utils.SerializeObject(this);

                return s;
            }

            /// <summary>
            /// Builds a readable summary. For example, a Constant 'X' IsLike rule on a and b gives
            /// 'Use X where is like  (a|b)', with two spaces before the bracket. Other replacement
            /// types read 'Convert to UpperCase' and so on.
            /// </summary>
            public override string ToString()
            {
                string sStr;
                switch (ReplacementType)
                {
                    case cClassificationRule.eReplacementType.Constant:
                        sStr = "Use ";
                        sStr += ReplacementData;
                        break;
                    default:
                        sStr = "Convert to ";
                        sStr += ReplacementType.ToString();
                        break;
                }

                sStr += " where ";

                switch (RuleType)
                {
                    case cClassificationRule.eRuleType.IsLike:
                        sStr += "is like ";
                        break;
                    case cClassificationRule.eRuleType.IsNotLike:
                        sStr += "is not like ";
                        break;
                    case cClassificationRule.eRuleType.List:
                        sStr += "is in ";
                        break;
                    case cClassificationRule.eRuleType.Range:
                        sStr += "is between ";
                        break;
                }

                sStr += " (";

                sStr += string.Join("|", m_alValues.ToArray());

                sStr += ")";

                return sStr;
            }
        }
    }
}
