/*
 * Namespace that other parts import; it holds no members they call.
 */
namespace Melvevan.Libraries.VelviTia.GetAllInterface
{
    internal static class NamespaceInfo
    {
    }
}
