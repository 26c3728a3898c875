using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// Represents the ListData structure
  /// </summary>

  internal class ListData : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static ListData()
    {
      // * Initialize StructureBase

      // byte[0]    : An unsigned integer specifying the list identifier.
      SetInteger(0, 4, false);

      // byte[4]    : In Word 97-2007: An unsigned integer that specifies a template code. 
      //              This MUST be ignored for documents in WordprocessingML and Word97-2003 Xml Format. 
      //              For Word97 files, the field is an unsigned integer expected to have a nonzero value 
      //              with the high word being a constant (0x4B58). 
      SetInteger(4, 4, false);

      // byte[8]    : A 1-byte bit field of type BFF. This MUST be ignored.
      SetInteger(8, 1, false);

      // byte[9]    : In Word 97-2007: An unsigned one-byte integer that specifies the number of 
      //              levels specified in the corresponding Pllvl record. This MUST be ignore for 
      //              documents in WordprocessingML and Word97-2003 XML Format.
      SetInteger(9, 1, false);

      // byte[10]   : In Word 97-2007: A 1-byte bit field of type BFFS. This MUST be ignored.
      SetInteger(10, 1, false);

      // byte[11]   : An unsigned integer specifying the size in bytes of this structure's part 
      //              in the CG grpprlPapx stream.
      SetInteger(11, 1, false);

      // byte[12]   : An unsigned integer specifying the size in bytes of this structure's part of the CHPX grpprl.
      //              An optional parameter of size cchGrpprlChpx bytes specifying list-level character formatting 
      //              changes. Field for WordprocessingML is reserved and MUST be ignored. The size and contents of these bytes SHOULD be 
      //              determined using the information above.
      SetInteger(12, 1, false);

      //13..28 rgistdPara           : An array of length 9, each entry of which is an unsigned integer 
      //                              that specifies the style for the corresponding list level for this list. 
      //                              A non-defined value (0xFFF) specifies that the list level style is to be 
      //                              taken from the paragraph style of the paragraphs in the list, that is, 
      //                              the style that is directly applied or that is used if no style is directly applied.
      //                              This MUST be ignored for WordprocessingML documents and Word97-2003 Xml files.

      // * Initialization of StructureBase done.
    }
  }
}
