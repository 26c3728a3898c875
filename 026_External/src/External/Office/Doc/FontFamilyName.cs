using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// Represents a bytestruction FFN documented in the MS-DOC documentation.
  /// </summary>
  internal class FontFamilyName : ByteStructure
  {
    /// <summary>
    /// Gets the termination of the searching for a zero byte
    /// </summary>
    /// <param name="reader"></param>
    /// <returns></returns>
    private long searchTerminationZero(VirtualStreamReader reader)
    {
      return 0;
    }

    /// <summary>
    /// Static Constructor
    /// </summary>
    static FontFamilyName()
    {
      // * Initialize StructureBase

      //byte[0]    : An unsigned integer specifying the length of xszFtn, including the null terminator.
      SetInteger(0, 1, false);

      //byte[1]    : An unsigned integer specifying the information byte

      //byte[2]    : An unsigned integer specifying the to be used font with wWeight as a factor
      SetInteger(2, 2, false);

      //byte[4]    : An unsigned integer specifying the encoding used in szFfn.
      SetInteger(4, 1, false);

      //byte[5]    : An unsigned integer specifying the alternative font families to be used when the specific font is not found.
      SetInteger(5, 1, false);

      //byte[82]   : A null-terminated unicode string specifying the alternate font name that might be used when the specified font is not available.

      // * Initialization of StructureBase done.
    }
  }
}
