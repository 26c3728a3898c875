// Stand-in for the WW.Cad CAD library (DXF/DWG model, drawing and geometry), which is not served.
// The parts only name its namespaces in `using` directives (014's shapes, 031's Mdl_DPE_Calcul_NEUF)
// and call none of its members, so this stand-in holds no members: one internal marker type per
// namespace makes each namespace exist in this assembly, so that those directives resolve.
namespace WW.Math { internal static class NamespaceMarker { } }
namespace WW.Cad.Model { internal static class NamespaceMarker { } }
namespace WW.Cad.Model.Entities { internal static class NamespaceMarker { } }
namespace WW.Cad.Model.Tables { internal static class NamespaceMarker { } }
namespace WW.Cad.Drawing { internal static class NamespaceMarker { } }
namespace WW.Cad.Drawing.GDI { internal static class NamespaceMarker { } }
namespace WW.Cad.Geometry2d { internal static class NamespaceMarker { } }
namespace WW.Cad.IO { internal static class NamespaceMarker { } }
