// Stand-in for the namespace Syncfusion.Windows.Shared, which WordX2 imports but uses nothing
// from; this one internal type only makes the namespace exist, so the Imports does not warn.
namespace Syncfusion.Windows.Shared
{
    internal static class NamespaceMarker { }
}
