/*
 * Stores percentile results: PValue holds the Normal, Total and Trouble values for one percentage,
 * and PValues maps each requested percentage to its PValue. The subtraction operator builds
 * differential tables by deep-cloning the left table and subtracting matching entries in place, so
 * neither input changes. Tables can also be flattened to one value series or written as a
 * three-row text table.
 */
using static SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation
{
    /// <summary>
    /// Fields are public and change in place through Subtract, so a shared instance changes for
    /// every holder.
    /// </summary>
    public class PValue
    {
        public double Normal;
        public double Total;
        public double Trouble;

        public PValue(double dNormal, double dTotal, double dTrouble)
        {
            Normal = dNormal;
            Total = dTotal;
            Trouble = dTrouble;
        }

        /// <summary>
        /// Picks Total when true and Normal otherwise; Trouble cannot be reached through this
        /// overload.
        /// </summary>
        public double GetPValue(bool bTotal)
        {
            if (bTotal) return Total;
            else return Normal;
        }

        /// <summary>
        /// Any value other than the three named ones returns Normal.
        /// </summary>
        public double GetPValue(Enums.PValueValue eValueType)
        {
            switch(eValueType)
            {
                case PValueValue.Normal:
                    return this.Normal;                  
                case PValueValue.Total:
                    return this.Total;
                case PValueValue.Trouble:
                    return this.Trouble;
                default:
                    return this.Normal;
            }
        }

        /// <summary>
        /// Example: (10, 12, 2) minus (4, 5, 1) leaves this instance at (6, 7, 1).
        /// </summary>
        public void Subtract(PValue oPValueToSubtract)
        {
            this.Normal = this.Normal - oPValueToSubtract.Normal;
            this.Total = this.Total - oPValueToSubtract.Total;
            this.Trouble = this.Trouble - oPValueToSubtract.Trouble;
        }
    }

    /// <summary>
    /// Keyed by whole percentage, for example 50 for the median.
    /// </summary>
    public class PValues : Dictionary<int, PValue>, IExportableAnalysis
    {
        /// <summary>
        /// Creates new PValue objects so that Subtract on the copy leaves the source untouched.
        /// </summary>
        public PValues DeepClone()
        {
            PValues oNewObj = new PValues();
            foreach (KeyValuePair<int, PValue> oEnt in this)
            {
                oNewObj.Add(oEnt.Key, new PValue(oEnt.Value.Normal, oEnt.Value.Total, oEnt.Value.Trouble));
            
            }
            return oNewObj;
        }

        /// <summary>
        /// Keys only in pv1 keep pv1's values and keys only in pv2 are dropped; example:
        /// {50:(10,12,2)} minus {50:(4,5,1)} gives {50:(6,7,1)}.
        /// </summary>
        public static PValues operator -(PValues pv1, PValues pv2)
        {
            //Uses `pv1` as the 'source' output dictionary
            //Calculates the difference of all values contained in `pv2` and return it.
            //Uses pv1 loop index, so `pv2` must have all the same keys as pv1.
            PValues oOutputPVs = new PValues();
            oOutputPVs = pv1.DeepClone();   //Create new copy of the data to use as a scratch area that we do the subtraction on,
                                            // so that the original data in pv1 stays intact.

            foreach (int k in oOutputPVs.Keys)
            {
                PValue oOut;
                if (pv2.TryGetValue(k, out oOut))
                    oOutputPVs[k].Subtract(oOut);
            }
            return oOutputPVs;
        }

        /// <summary>
        /// Values come out in the dictionary's enumeration order; a type that none of the cases
        /// handles gives an empty list.
        /// </summary>
        public List<double> GetValues(Enums.PValueValue eValueType)
        {
            List<double> lstData = new List<double>();
            foreach (KeyValuePair<int, PValue> oEnt in this)
            {
                switch (eValueType)
                {
                    case PValueValue.Normal:
                        lstData.Add(oEnt.Value.Normal);
                        break;
                    case PValueValue.Total:
                        lstData.Add(oEnt.Value.Total);
                        break;
                    case PValueValue.Trouble:
                        lstData.Add(oEnt.Value.Trouble);
                        break;
                }
            }
            return lstData;
        }
        /// <summary>
        /// Writes a header row of keys such as "50%" followed by Norm, Total and Trbl rows, all in
        /// columns 9 characters wide.
        /// </summary>
        public string Export(int iIndent, bool bVerbose)
        {
            StringBuilder sbAnalysis = new StringBuilder();

            List<string> lstKeys = new List<string>();
            List<object> lstNormal = new List<object>();
            List<object> lstTotal = new List<object>();
            List<object> lstTrouble = new List<object>();

            // The blank first key and the row labels make up the label column to the left of the
            // values.
            lstKeys.Add("");
            lstNormal.Add("Norm");
            lstTotal.Add("Total");
            lstTrouble.Add("Trbl");

            foreach (KeyValuePair<int, PValue> oEnt in this)
            {
                lstKeys.Add((string.Format("{0,-9}", oEnt.Key.ToString() + "%")));
                lstNormal.Add(oEnt.Value.Normal);
                lstTotal.Add(oEnt.Value.Total);
                lstTrouble.Add(oEnt.Value.Trouble);
            }

            sbAnalysis.Append(Formatting.TableHeader(iIndent,lstKeys,9));
            sbAnalysis.Append(Formatting.TableRow(iIndent,lstNormal, 9));
            sbAnalysis.Append(Formatting.TableRow(iIndent,lstTotal, 9));
            sbAnalysis.Append(Formatting.TableRow(iIndent, lstTrouble, 9));
            return sbAnalysis.ToString();
        }

    }
}
