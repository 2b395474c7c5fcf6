/*
 * Compiles a VB source string in memory into a library assembly and returns a new instance of a
 * named type from it, or null. Problems are appended to the caller's StringBuilder instead of
 * being thrown. Three cases are reported: an empty source, a source with no 'return ' text, and
 * compiler errors, each with its adjusted line number.
 */
using Microsoft.CodeAnalysis;
using Microsoft.CodeAnalysis.VisualBasic;
using Microsoft.VisualBasic;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Linq;
using System.Reflection;
using System.Text;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public class CodeCompilation
    {
        public static object CompileDynamicCode(string sFunction, string sTypeName, int iCustomCodeStartsAt, ref StringBuilder sbErrs)
        {
            object objInstance = null;
            object[] Args = null;

            if (!string.IsNullOrEmpty(sFunction))
            {
                // The check is an exact, case-sensitive substring match on 'return ' with a
                // trailing space, so a source that only uses 'Return' fails it.
                if (sFunction.Contains("return "))
                {
                    // Mono's VBCodeProvider needs a VB compiler that is not there, so Roslyn's Visual
                    // Basic compiler builds the library in memory, with System, System.Xml and
                    // System.Data as its references (plus the core library and the VB runtime).
                    var oCompilation = VisualBasicCompilation.Create("UserFunction" + Guid.NewGuid().ToString("N"),
                        new[] { VisualBasicSyntaxTree.ParseText(sFunction) },
                        new[] { typeof(object), typeof(Uri), typeof(System.Xml.XmlDocument), typeof(System.Data.DataTable), typeof(Microsoft.VisualBasic.Constants) }
                            .Select(t => MetadataReference.CreateFromFile(t.Assembly.Location)),
                        new VisualBasicCompilationOptions(OutputKind.DynamicallyLinkedLibrary));
                    using (var oStream = new System.IO.MemoryStream())
                    {
                        // Warnings count as errors, as they did with VBCodeProvider.
                        var oResults = oCompilation.Emit(oStream);
                        var oErrors = oResults.Diagnostics.Where(d => d.Severity >= DiagnosticSeverity.Warning).ToList();
                        if (oResults.Success && oErrors.Count == 0)
                        {
                            // The type name is matched case-sensitively, and a name that is not found
                            // gives null. Args is null, so the parameterless constructor is used.
                            objInstance = Assembly.Load(oStream.ToArray()).CreateInstance(sTypeName, false,
                                                                                    System.Reflection.BindingFlags.CreateInstance,
                                                                                    null,
                                                                                    Args,
                                                                                    null,
                                                                                    null);
                        }
                        else
                        {
                            // Each reported line number is reduced by 10.
                            foreach (var cErr in oErrors)
                                sbErrs.AppendLine(string.Format("Message: {0} Line {1}", cErr.GetMessage(), cErr.Location.GetLineSpan().StartLinePosition.Line + 1 - 10));
                        }
                    }
                }
                else
                {
                    sbErrs.AppendLine("The supplied function must have at least one 'return' statement.");
                }
            }
            else
            {
                sbErrs.AppendLine("No Expression was supplied");
            }

            return objInstance;
        }
    }

}
