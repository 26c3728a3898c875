// Stand-in for the AForge.NET and Accord.NET imaging libraries, which are not served.
// 014's plan-import code (GHT_Engine, HoughLine_Extended, Ro_Theta_List, C_GHT_RTable) passes
// AForge.Imaging.HoughLine around as a type and reads none of its members; the Accord and
// AForge.Imaging.Filters namespaces are only named in `using` directives. So this stand-in holds the
// type with no members, and one internal marker type per other namespace so that the directives resolve.
namespace AForge.Imaging
{
    /// <summary>A line found by a Hough transform (stand-in: the code reads none of its members).</summary>
    public class HoughLine
    {
    }
}
namespace AForge.Imaging.Filters { internal static class NamespaceMarker { } }
namespace Accord.Imaging { internal static class NamespaceMarker { } }
namespace Accord.Imaging.Converters { internal static class NamespaceMarker { } }
namespace Accord.Imaging.Filters { internal static class NamespaceMarker { } }
namespace Accord.Math { internal static class NamespaceMarker { } }
