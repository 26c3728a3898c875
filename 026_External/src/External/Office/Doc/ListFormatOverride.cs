namespace External.Office.Doc
{
  /// <summary>
  /// Represents the LFO structure
  /// </summary>
  internal class ListFormatOverride : ByteStructure
  {
    /// <summary>
    /// Static Cosntructor
    /// </summary>
    static ListFormatOverride()
      {
      // * Initialize StructureBase

      // byte[0]    : An unsigned integer that specifies the list identifier of the list that this LFO references.
      SetInteger(0, 4, false);

      // byte[4]    : An unsigned integer that must be ignored.
      // byte[5]    : An unsigned integer that must be ignored.
      // byte[6]    : An unsigned integer that must be ignored.

      // byte[7]    : An unsigned integer specifying the number of LFOLvl entries following this LFO. This value MUST be between 0 and 9.
      SetInteger(7, 1, false);

      // * Initialization of StructureBase done.
    }
  }
}
