// Stand-in for the namespace Mindjet.MindManager.Interop.WinFX of MindManager's interop library. The add-in
// imports it and uses nothing from it; it holds one type so that the import names an existing namespace.
namespace Mindjet.MindManager.Interop.WinFX
{
    public static class WinFXNamespace { }
}
