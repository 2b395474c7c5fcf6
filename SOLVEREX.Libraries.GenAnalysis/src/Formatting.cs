/*
 * Builds indented plain-text report fragments that end in a newline. These are headers underlined
 * with a 50-character rule, name/value property lines, and table headers and rows whose cells are
 * padded to a fixed width. Every shown value passes through FormatData, so doubles, floats,
 * percentages and TAMetric values show two decimals and booleans show as Yes or No.
 */
using System;
using System.Collections.Generic;
using SOLVEREX.Libraries.GenAnalysis.TimeAnalysis;

namespace SOLVEREX.Libraries.GenAnalysis{
    class Formatting{
        /// <summary>
        /// A header wraps its title in square brackets and a section wraps it in angle brackets.
        /// The property pattern left-aligns the name in 25 characters before the colon.
        /// </summary>
        public const string CONST_HEADER = "[{0}]", CONST_SECTION = "<{0}>",	CONST_PROPERTY = "{0,-25} : {1}";
        public const string NUMBER_FORMAT = "0.00", SMALL_NUMBER_FORMAT = "0.00";
        public static String Indent(int iIndent, String str = "") {return (new string('\t', iIndent) + str); }
        /// <summary>
        /// A rule line carries the same tab indent as its header and ends with its own newline.
        /// </summary>
        public static String Separator(int iIndent, int iLength,char chChar) {return (Indent(iIndent, "")+new string(chChar, iLength) + Environment.NewLine); }
        public static String FormatData(object oValue){
            string sValue;
            // The checks run in order, so Percentage and the other known types are caught before
            // the ToString fallback. Null becomes an empty string.
            if (oValue == null)                     sValue = "";
            else if (oValue is Percentage)          sValue = string.Format(((Percentage)oValue).ToString(NUMBER_FORMAT));
            else if (oValue is double)              sValue = ((double)oValue).ToString(NUMBER_FORMAT);
            else if (oValue is float)               sValue = ((float)oValue).ToString(NUMBER_FORMAT);
            else if (oValue is Boolean)             sValue =  ((bool)oValue ? "Yes" : "No");
            else if (oValue is TAMetric)            sValue = ((TAMetric)oValue).Value().ToString("0.00");
            else                                    sValue = oValue.ToString();
            return (sValue);
            }
        public static String SectionHeader(int iIndent, string sTitle) {
            String sRetVal = Indent(iIndent, "") + string.Format(CONST_SECTION, sTitle);
            sRetVal += Environment.NewLine;
            sRetVal += Separator(iIndent, 50, Convert.ToChar("-"));
            return sRetVal;
        }
        public static String ObjectHeader(int iIndent, string sTitle){
            String sRetVal = Indent(iIndent, "") + string.Format(CONST_HEADER, sTitle);
            sRetVal += Environment.NewLine;
	        sRetVal += Separator(iIndent, 50, Convert.ToChar("="));
            return (sRetVal);
        }
        public static String ObjectProperty(int iIndent, string sName, object oValue){
            String sRetVal = Indent(iIndent, "") + string.Format(CONST_PROPERTY, sName, FormatData(oValue));
            sRetVal += Environment.NewLine;
            return (sRetVal);
        }

        public static String ObjectFooter(int iIndent){
            // The extra newline after the rule leaves a blank line after each object block.
            String    sRetVal = Separator(iIndent, 50, Convert.ToChar("="));
            sRetVal += Environment.NewLine;
            return (sRetVal);
        }

        public static String CollectionHeader(int iIndent, string sTitle, int iCount){
            // The count goes inside the brackets, so title Runs with a count of 3 gives "<Runs
            // (3)>".
            String sRetVal = Indent(iIndent, "") + string.Format(CONST_SECTION, sTitle + "  (" + iCount.ToString() + ")");
            sRetVal += Environment.NewLine;
            sRetVal += Separator(iIndent, 50, Convert.ToChar("-"));
            return (sRetVal);
        }

        public static String TableHeader(int iIndent, IEnumerable<string> Headers, int iColumnWidth)
        {
            String sRetVal;
            string sHeader = "";
            foreach (string oHeaderItem in Headers)
            {
                // PadRight never shortens text, so a header longer than iColumnWidth pushes the
                // later columns to the right.
                sHeader = sHeader + oHeaderItem.PadRight(iColumnWidth) + "| ";
            }
            sRetVal= Indent(iIndent, "") + sHeader;
            sRetVal += Environment.NewLine;
            // The rule matches the header text without its indent. Width 10 with headers Name and
            // Time gives 24 characters: two cells of 10, each followed by "| ".
            sRetVal += Separator(iIndent, sHeader.Length, Convert.ToChar("-"));
            return (sRetVal);
        }

        public static String TableRow(int iIndent, IEnumerable<object> Items, int iColumnWidth)
        {
            String sRetVal;
            string sRow = "";
            foreach (object oItem in Items)
            {
                // Cells use the same width and "| " separator as TableHeader, so rows line up
                // under it when both get the same iColumnWidth.
                sRow = sRow + FormatData(oItem).PadRight(iColumnWidth) + "| ";
            }
            sRetVal = Indent(iIndent, "") + sRow;
            sRetVal += Environment.NewLine;
            return sRetVal;
        }


    }
}
