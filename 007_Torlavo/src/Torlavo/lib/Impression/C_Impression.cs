namespace Torlavo.lib.Impression
{
    /// <summary>
    /// The print under way (Mdl_Variables_Impression.Ref_Impression), handed to the PDF conversion steps.
    /// </summary>
    public class C_Impression
    {
    }

    /// <summary>
    /// The PDF converters that Mdl_Conversion_PDF_Fn's stages are written for, one member per family of
    /// stage methods (Generer_pdf_tr_*_Word, _Openoffice, _LibreOffice, _Nova, _SubSystem, _pdfcreator).
    /// </summary>
    public enum Type_Conversion_PDF
    {
        Word,
        OpenOffice,
        LibreOffice,
        Nova,
        SubSystem,
        PDFCreator
    }
}
