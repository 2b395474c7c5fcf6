/*
 * Contracts for rendering an analysis as indented text, one with a headers flag.
 */
namespace SOLVEREX.Libraries.GenAnalysis
{
    public interface IExportableAnalysis
    {
        string Export(int iIndent, bool bVerbose);    
    }

    public interface ITableExportableAnalysis
    {
        string Export(int iIndent, bool bVerbose, bool bHeaders);
    }
}
