/*
 * Holds a source column name fixed at construction and a distinct-value count that callers set
 * directly.
 */
namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
{
    public class cAttributeStats
    {
        public int DistinctValueCount;
        private string _sourceColumn;

        public string SourceColumn
        {
            get { return _sourceColumn; }
        }

        public cAttributeStats(string sSourceColumn)
        {
            _sourceColumn = sSourceColumn;
        }
    }
}
