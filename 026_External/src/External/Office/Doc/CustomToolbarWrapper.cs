using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// Represents a wrapper around the TDOD structure. An instance points into the tablestream
  /// and contains some informations about it.
  /// </summary>
  internal class CustomToolbarWrapper : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static CustomToolbarWrapper()
    {
      //0 dod.cData            : An unsigned integer specifying the number of customizeable top-level elements in the application's menu structure.
      SetInteger(0, 2, false);
      //2 dod.cbUDBlock        : An unsigned integer specifying the total size in bytes of the UDBlock.
      //195 bytes              : dod.rgch0Menu

    }
  }
}
