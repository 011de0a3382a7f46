// Stand-in for the namespace System.Drawing.Paway of the same skin library (not served): the
// repository only imports it, so it holds nothing the callers use.
namespace System.Drawing.Paway
{
    internal static class NamespaceHolder { }
}
