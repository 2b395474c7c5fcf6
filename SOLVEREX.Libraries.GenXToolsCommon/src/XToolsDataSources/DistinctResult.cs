/*
 * Pairs a value from a distinct query with a count; both can be set only within this assembly.
 */
namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    public class DistinctResult
    {
        public object Data { get; internal set; }
        public long Count { get; internal set; }
    }
}
