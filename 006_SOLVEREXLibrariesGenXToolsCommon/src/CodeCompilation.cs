/*
 * Compiles a VB source string in memory into a library assembly and returns a new instance of a
 * named type from it, or null. Problems are appended to the caller's StringBuilder instead of
 * being thrown. Three cases are reported: an empty source, a source with no 'return ' text, and
 * compiler errors, each with its adjusted line number.
 */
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
            Microsoft.VisualBasic.VBCodeProvider CodeProvider = null;
            System.CodeDom.Compiler.CompilerParameters CompileParams = null;

            object objInstance = null;
            object[] Args = null;

            if (!string.IsNullOrEmpty(sFunction))
            {
                // The check is an exact, case-sensitive substring match on 'return ' with a
                // trailing space, so a source that only uses 'Return' fails it.
                if (sFunction.Contains("return "))
                {
                    CodeProvider = new VBCodeProvider();
                    CompileParams = new System.CodeDom.Compiler.CompilerParameters();

                    // Builds an x86 library that is held only in memory, with System, System.Xml
                    // and System.Data as its references.
                    CompileParams.CompilerOptions = "/t:library /platform:x86";
                    CompileParams.GenerateInMemory = true;
                    CompileParams.IncludeDebugInformation = false;
                    CompileParams.ReferencedAssemblies.Add("system.dll");
                    CompileParams.ReferencedAssemblies.Add("system.xml.dll");
                    CompileParams.ReferencedAssemblies.Add("system.data.dll");

                    System.CodeDom.Compiler.CompilerResults oResults = CodeProvider.CompileAssemblyFromSource(CompileParams, sFunction);

                    if (oResults.Errors.Count == 0)
                    {
                        // The type name is matched case-sensitively, and a name that is not found
                        // gives null. Args is null, so the parameterless constructor is used.
                        objInstance = oResults.CompiledAssembly.CreateInstance(sTypeName, false,
                                                                                System.Reflection.BindingFlags.CreateInstance,
                                                                                null,
                                                                                Args,
                                                                                null,
                                                                                null);
                    }
                    else
                    {
                        // Errors also holds warnings, so a warning alone prevents instantiation
                        // and is reported here. Each reported line number is reduced by 10.
                        foreach (System.CodeDom.Compiler.CompilerError cErr in oResults.Errors)
                            sbErrs.AppendLine(string.Format("Message: {0} Line {1}", cErr.ErrorText, cErr.Line - 10));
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
