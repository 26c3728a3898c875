// Stand-in for VIBlend: namespaces that the parts import and from which they use no type. A type is
// needed for a namespace to reach the referencing assemblies; each holds one placeholder.
namespace VIBlend.WinForms.DataGridView { internal static class NamespacePlaceholder { } }
namespace VIBlend.WinForms.MasterTreeGrid { internal static class NamespacePlaceholder { } }
namespace VIBlend.WinForms.DataVisualization.GaugeEntities { internal static class NamespacePlaceholder { } }
