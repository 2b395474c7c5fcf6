/*
 * Base for per-axis statistics: the constructor preloads X, Y and Sort entries and then lets the
 * subclass add its own through BuildRequiredAttributes.
 */
using System.Collections.Generic;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;


namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public abstract class cPlotStatsBase
    {

        /// <summary>
        /// These X and Y objects are separate from the X and Y entries in the dictionary.
        /// </summary>
        public cAttributeStats XAttribute = new cAttributeStats("X");
        public cAttributeStats YAttribute = new cAttributeStats("Y");
        protected Dictionary<string, cAttributeStats> m_dicExtraStats;



        public cPlotStatsBase()
        {
            m_dicExtraStats = new Dictionary<string, cAttributeStats>();


            AddAttributeStat("X");
            AddAttributeStat("Y");
            AddAttributeStat("Sort");

            // Runs inside the base constructor before any derived constructor body, so derived
            // fields set in that body are not yet assigned.
            BuildRequiredAttributes();


        }


        protected void AddAttributeStat(string sSourceColumnName)
        {
            // Dictionary.Add throws on a duplicate key, so subclasses must not add X, Y or Sort
            // again.
            m_dicExtraStats.Add(sSourceColumnName, new cAttributeStats(sSourceColumnName));
        }

        protected abstract void BuildRequiredAttributes();

        public Dictionary<string, cAttributeStats> AttributeStats
        {
            get
            {
                return m_dicExtraStats;
            }

        }

    }
}
