namespace External.Office.Doc
{
    /// <summary>
    /// Represents a ToolbarCustomization.
    /// specifies the location of a toolbar and indicates the controls that appear in the requested toolbar.
    /// </summary>
    /// <remarks>Word 2003 (11.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// </remarks>
	internal class ToolbarCustomization : ByteStructure
    {
    }
}
