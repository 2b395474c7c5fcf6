/*
 * Makes one instance of every concrete class derived from T, found by reflection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace Melvevan.Libraries.VelviTia.Extensions
{
    public static class ReflectiveEnumerator
    {
        /// <summary>With sameAssemblyOnly the search covers T's assembly, otherwise every loaded assembly.</summary>
        public static IEnumerable<T> GetEnumerableOfType<T>(bool sameAssemblyOnly) where T : class
        {
            var assemblies = sameAssemblyOnly ? new[] { typeof(T).Assembly } : AppDomain.CurrentDomain.GetAssemblies();
            return assemblies.SelectMany(a =>
                {
                    try { return a.GetTypes(); }
                    catch (ReflectionTypeLoadException e) { return e.Types.Where(t => t != null).ToArray(); }
                })
                .Where(t => t.IsClass && !t.IsAbstract && t.IsSubclassOf(typeof(T)) && t.GetConstructor(Type.EmptyTypes) != null)
                .Select(t => (T)Activator.CreateInstance(t))
                .ToList();
        }
    }
}
