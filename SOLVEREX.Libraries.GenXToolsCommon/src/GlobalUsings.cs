// Names the files use in a form C# resolves differently: the ORM context (LinqToDB 6 has a DataContext of its own)
// and ApplicationFeedback written as a partial namespace after its using line.
global using DataContext = SOLVEREX.Libraries.GenXToolsCommon.ORM.DataContext;
global using ApplicationFeedback = Melvevan.Libraries.VelviTia.ApplicationFeedback;

// Imported with `using static` in cDbUtils.cs; nothing from it is called.
namespace SOLVEREX.Libraries.GenXUnits { internal static class ConversionHelper { } }
