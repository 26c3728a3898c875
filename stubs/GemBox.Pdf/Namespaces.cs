// Stand-in for GemBox.Pdf (not served). The files of 016, 007 and 031 name these namespaces in their
// `using` lines but call no member of them, so only the namespaces are declared. An assembly cannot
// carry an empty namespace, so this one file is compiled into each project that needs it (a linked
// <Compile Include>), not built as a project of its own.
namespace GemBox { }
namespace GemBox.Pdf { }
namespace GemBox.Pdf.Annotations { }
namespace GemBox.Pdf.Content { }
namespace GemBox.Pdf.Content.Colors { }
namespace GemBox.Pdf.Forms { }
namespace GemBox.Pdf.Objects { }
namespace GemBox.Pdf.Security { }
