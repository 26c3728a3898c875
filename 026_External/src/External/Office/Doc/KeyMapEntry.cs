namespace External.Office.Doc
{
  /// <summary>
  /// Represents KeyMapEntry structure
  /// </summary>
  internal class KeyMapEntry : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static KeyMapEntry()
      {
      // * Initialize StructureBase

      //byte[0]    : A 16-bit unsigned integer that identifies the listed command. It SHOULD ignored by the recipient.
      SetInteger(0, 2, false);

      //byte[2]    : Reserved. Ignored.
      //byte[3]    : Reserved. Ignored.
      //byte[4]    : Reserved. Ignored.
      //byte[5]    : Reserved. Ignored.

      //byte[6]    : Reserved. It MUST be 0.
      SetInteger(6, 1, false);

      //byte[7]    : Reserved. It MUST be 1.
      SetInteger(7, 1, false);

      // * Initialization of StructureBase done.
    }
  }
}
