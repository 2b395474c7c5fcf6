/*
 * Builds row classes at run time, so query results whose columns are known only at run time can be
 * held as typed objects. CreateType emits one public class per cleaned name through CodeDOM, with
 * a backing field and a property of nullable type for each column. It compiles the class into its
 * own assembly file and caches that assembly in this instance. TryGetObject and GetType only read
 * that cache, so they return false or null until CreateType has succeeded for the same name. Every
 * entry point cleans the name the same way, so a raw table name always maps to the same key.
 */
using Microsoft.CSharp;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public class RowObjectBuilder
    {
        /// <summary>
        /// Keyed by cleaned class name, with one compiled assembly per name; only CreateType adds
        /// entries.
        /// </summary>
        Dictionary<string, Assembly> _compiledTypes = new Dictionary<string, Assembly>();

        /// <summary>
        /// Produces both the cache key and the class name: after file-name cleaning, spaces, dots
        /// and hyphens become underscores, so "a-b.c d" becomes "a_b_c_d" if the cleaner leaves it
        /// unchanged.
        /// </summary>
        private string CleanTableNamerForClass(string name)
        {
            return Melvevan.Libraries.VelviTia.Files.FileHelpers.CleanFileName(name).Replace(" ", "_").Replace(".", "_").Replace("-","_");
        }
        internal bool TryGetObject(string name, out object obj)
        {
            name = CleanTableNamerForClass(name);
            if (_compiledTypes.TryGetValue(name, out Assembly asm))
            {
                // Each successful call returns a new instance of the cached type.
                obj = Activator.CreateInstance(asm.ExportedTypes.First(x => x.Name == name), true);
                return true;
            }
            else
            {
                obj = null;
                return false;
            }
        }

        /// <summary>
        /// Returns null rather than throwing when nothing has been compiled for the name, so
        /// callers must check the result.
        /// </summary>
        public Type GetType(string name)
        {
            name = CleanTableNamerForClass(name);
            if (_compiledTypes.TryGetValue(name, out Assembly asm))
            {
                return asm.ExportedTypes.First(x => x.Name == name);
            }
            else
                return null;
        }

        /// <summary>
        /// On a cache hit the props argument is ignored, so a later call with different columns
        /// still gets the shape first compiled for that name.
        /// </summary>
        internal object CreateType(string name, IDictionary<string, Type> props)
        {
            name = CleanTableNamerForClass(name);
            if (_compiledTypes.TryGetValue(name, out Assembly asm))
            {
                return Activator.CreateInstance(asm.ExportedTypes.First(x => x.Name == name), true);
            }
            else
            {
                //Compile on first use
                CSharpCodeProvider codeProvider = new CSharpCodeProvider(new Dictionary<string, string>() { { "CompilerVersion", "v4.0" } });
                // The generated code can reference only types from these two assemblies.
                CompilerParameters cp = new CompilerParameters(new string[] { "mscorlib.dll", "System.Core.dll" });
                // A timestamp plus a GUID gives each compilation its own output file name, so
                // repeated compilations do not collide on disk.
                cp.OutputAssembly = "ELREVIO.Dynamic." + DateTime.Now.ToString("yyMMddHHmmss") + "." + Guid.NewGuid().ToString("N") + ".dll";
                cp.GenerateExecutable = false;
                CodeCompileUnit compUnit = new CodeCompileUnit();
                CodeNamespace nameSpace = new System.CodeDom.CodeNamespace("ELREVIO.Dynamic");
                compUnit.Namespaces.Add(nameSpace);
                nameSpace.Imports.Add(new CodeNamespaceImport("System"));
                CodeTypeDeclaration cls = new CodeTypeDeclaration(name);
                cls.Attributes = MemberAttributes.Public;
                nameSpace.Types.Add(cls);

                //Properties with backing fields.
                foreach (var p in props)
                {
                    // Value types are wrapped so database nulls fit, e.g. long becomes long? while
                    // string stays string; column "Id" gets backing field "_Id".
                    Type propType = GetNullableType(p.Value);
                    string propNameBacking = "_" + p.Key;
                    var ccmfBacking = new CodeMemberField(propType, propNameBacking);
                    cls.Members.Add(ccmfBacking);

                    var ccmf = new CodeMemberProperty();
                    ccmf.Attributes = MemberAttributes.Final | MemberAttributes.Public;
                    ccmf.Type = new CodeTypeReference(GetNullableType(p.Value));
                    ccmf.Name = p.Key;
                    ccmf.GetStatements.Add(new CodeMethodReturnStatement(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), propNameBacking)));
                    // The setter stores the implicit value in the backing field, giving a plain
                    // read/write property.
                    ccmf.SetStatements.Add(new CodeAssignStatement(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), propNameBacking), new CodePropertySetValueReferenceExpression()));
                    cls.Members.Add(ccmf);
                }
                var o = new StringWriter();
                codeProvider.GenerateCodeFromCompileUnit(compUnit, o, new CodeGeneratorOptions() { BracingStyle = "C" });
                var code = o.ToString();
                CompilerResults cr = codeProvider.CompileAssemblyFromDom(cp, compUnit);
                if (cr.Errors.Count == 0)
                {
                    //Register type to be used
                    var type = cr.CompiledAssembly.ExportedTypes.First(x => x.Name == name);
                    // The type is registered under its own name, which equals the cleaned name, so
                    // later lookups find it; Dictionary.Add throws if the key already exists.
                    _compiledTypes.Add(type.Name, cr.CompiledAssembly);

                    //Create new instance to be returned
                    return Activator.CreateInstance(cr.CompiledAssembly.ExportedTypes.First(x => x.Name == name), true);
                }
                else
                {
                    StringBuilder sb = new StringBuilder();
                    sb.AppendLine("Unable to generate Row Type for display. See errors below:");
                    // Each compiler error is listed with its line and column in a single exception
                    // message.
                    cr.Errors.Cast<CompilerError>().ToList().ForEach(error => sb.AppendLine(string.Format("{0} at {1},{2}", error.ErrorText, error.Line, error.Column)));
                    throw new ArgumentException(sb.ToString());
                }
            }
        }
        /// <summary>
        /// int and int? both give int?; reference types pass through unchanged.
        /// </summary>
        private Type GetNullableType(Type type)
        {
            // Use Nullable.GetUnderlyingType() to remove the Nullable<T> wrapper if type is already nullable.
            type = Nullable.GetUnderlyingType(type) ?? type;
            if (type.IsValueType)
                return typeof(Nullable<>).MakeGenericType(type);
            else
                return type;
        }

    }
}
