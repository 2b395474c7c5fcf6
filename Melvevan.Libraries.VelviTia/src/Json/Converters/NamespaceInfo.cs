/*
 * Namespace that other parts import; it holds no members they call.
 */
namespace Melvevan.Libraries.VelviTia.Json.Converters
{
    internal static class NamespaceInfo
    {
    }
}
