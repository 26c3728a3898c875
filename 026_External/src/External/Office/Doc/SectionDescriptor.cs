namespace External.Office.Doc
{
    /*
        cbSepx (2 bytes): An unsigned integer that specifies the size in bytes of the array. It MUST be greater than or equal to two.
        rgb (variable): An array of bytes of size determined by the cbSepx field. The first two bytes of the array specify an SEPX.xSte that specifies the sprms that are stored in the array. The remaining bytes of the array specify the operands of those sprms.
    */
    /// <summary>
    /// Represents a SectionDescriptor.
    /// </summary>
    /// <remarks>Word 97-2000 (9.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// MSDN Reference: http://msdn.microsoft.com/en-us/library/dd907551(v=office.12).aspx [MS-DOC][2.9.266]
    /// </remarks>
    internal class SectionDescriptor : ByteStructure
    {
    }
}
