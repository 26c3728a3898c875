namespace External.Office.Doc
{
  /// <summary>
  /// Information about the shape anchored to text belonging to %drawing objects layer. This record exists in the text waMark.
  /// It appears directly before the location of the special character who's FC address is stored.
  /// This structure is 26 byte (0x1A in hex) bytes in length.
  /// </summary>
  internal class FileShapeAddress : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static FileShapeAddress()
    {
      #region InitialzeStructureBaseDefinition
      // * Initialize StructureBase

      // byte[0]    : A 32-bit signed integer that specifies the identifier for the 
      //              corresponding Shape Descriptor (MSObDgo) that specifies the size, position, and surrounding 
      //              text flow for this shape. It MUST be unique and greater than 0 within the main text document.
      SetSigned(0, 4);

      // byte[4]    : A 32-bit unsigned integer that specifies the offset of the Shape Descriptor (MSObDgo)
      //              object in the %drawing objects layer that has anchored this shape to text in the main document.
      SetInteger(4, 4);

      // byte[8]    : A 32-bit unsigned integer that specifies the restricted bounding box of the containing
      //              draw group. The Office Word application does not write this value and SHOULD write a value of 0x000040D0
      //              if saving a WordprocessingML document as a binary word processing file. Applications reading a file 
      //              MUST ignore the value of this field.
      SetInteger(8, 4);

      // * Initialization of StructureBase done.
      #endregion

    }
  }
}
