// Stand-in for PDFCreator's COM library (PDFCreator.clsPDFCreator, its options and error objects), which is
// not served and has no COM here: the classes that 007's Mdl_Conversion_PDF_Pdf_Creator names, with the
// ProgIds of CreateObject. 007 calls none of their members, so they hold none.
using System.Runtime.InteropServices;

namespace PDFCreator
{
    [ProgId("PDFCreator.clsPDFCreator")]
    public class clsPDFCreator { }

    [ProgId("PDFCreator.clsPDFCreatorOptions")]
    public class clsPDFCreatorOptions { }

    [ProgId("PDFCreator.clsPDFCreatorError")]
    public class clsPDFCreatorError { }
}
