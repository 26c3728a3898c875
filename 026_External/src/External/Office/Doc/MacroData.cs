namespace External.Office.Doc
{
    /// <summary>
    /// Represents a MacroData.
    /// specify a Macro, or a set of Macros contained within a document.
    /// </summary>
    /// <remarks>Word 97-2000 (9.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// </remarks>
    internal class MacroData : ByteStructure
    {
    }
}
