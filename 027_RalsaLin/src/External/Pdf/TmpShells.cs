namespace External.Pdf { internal abstract class PdfItem { } }
namespace External.Pdf.Content.Objects { internal abstract class CObject { } }
namespace External.Pdf.Encryption { }
