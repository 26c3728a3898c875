namespace External.Office.Doc
{
    /*
        lvl (variable): An LVL structure, that defines formatting for to the starting paragraph of this level. Compared to the LVLF structure, which defines generic formatting, this structure defines formatting that is specific for this particular list.

        chpx (variable): This field MUST be present. If cb is not 0, this field MUST be a cb bytes-length CHPX structure, specifying the CHPX for the list numbering of this level. Otherwise, this field MUST NOT be present.
    */
    /// <summary>
    /// Represents a ListLevel.
    /// Defines formatting for the starting paragraph of the corresponding level in the list.
    /// </summary>
    /// <remarks>Word 2003 (11.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// MSDN Reference: http://msdn.microsoft.com/en-us/library/dd897290(v=office.12).aspx [MS-DOC][2.9.145]
    /// </remarks>
    internal class ListLevel : ByteStructure
    {
    }
}
