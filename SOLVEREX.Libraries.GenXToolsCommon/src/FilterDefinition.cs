/*
 * Pairs a filter's configuration string with its SQL text.
 */
namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public class FilterDefinition
    {
        public string ConfigurationString { get; set; }

        public string SQL { get; set; }
    }
}
