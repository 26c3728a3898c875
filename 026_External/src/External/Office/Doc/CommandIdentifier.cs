namespace External.Office.Doc
{
  /// <summary>
  /// Command Identifiers
  /// </summary>
  internal class CommandIdentifier : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static CommandIdentifier()
    {
      //0
      SetSigned(0, 2);
      //2
      SetInteger(2, 1);
      //3
      SetInteger(3, 1);
      }

    }
}
