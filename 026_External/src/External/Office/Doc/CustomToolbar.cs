using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// Represents the TDOD structure in the tablestream.
  /// Its starting offset and its size are specified by the CustomToolbar member contained in the FibRgFcLcbBlob.
  /// Below sie 30 bytes
  /// </summary>
  internal class CustomToolbar : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static CustomToolbar()
    {
      //0 cData                : An unsigned integer specifying the number of customizeable top-level elements in the application's menu structure.
      SetInteger(0, 2, false);
      //2 cbUDBlock            : An unsigned integer specifying the total size in bytes of the UDBlock.
      SetInteger(2, 2, false);
      //4 dod                  : DOD
      //195 bytes              : rgch0Menu

    }
  }
}
