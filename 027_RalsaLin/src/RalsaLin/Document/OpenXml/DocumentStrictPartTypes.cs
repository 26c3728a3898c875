// Used by the DOCX reader and the VBA part writer: the word-processing parts that the readers and
// writers name by part type, with the relationship types of the Strict schema.
namespace RalsaLin.Document.OpenXml
{
    using RalsaLin.OpenXml;
    using RalsaLin.OpenXml.IO.Packaging;

    /// <summary>
    /// The main document part and the VBA project part of a word-processing package.
    /// </summary>
    internal abstract class DocumentStrictPartTypes : PackagePartTypes
    {
        /// <summary>The main document part; a Strict package points at it with the Strict officeDocument relationship.</summary>
        public static readonly PackagePartType Document = Define(
            "Document",
            "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml",
            OpenXmlStrictPartTypes.StrictOpenXmlUrlPrefix + "/wordprocessingml/main",
            OpenXmlStrictPartTypes.StrictOpenXmlUrlPrefix + "/officeDocument/relationships/officeDocument",
            "document",
            "w",
            "/word/document.xml",
            PackagePartTypeAttributes.None);

        /// <summary>The binary VBA project of a macro-enabled document.</summary>
        public static readonly PackagePartType VbaProject = Define(
            "VbaProject",
            "application/vnd.ms-office.vbaProject",
            null,
            "http://schemas.microsoft.com/office/2006/relationships/vbaProject",
            null,
            null,
            "/word/vbaProject.bin",
            PackagePartTypeAttributes.None);
    }
}
