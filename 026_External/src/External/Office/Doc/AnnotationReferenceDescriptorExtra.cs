namespace External.Office.Doc
{
  /// <summary>
  /// Fields are registered at offsets 0, 4, 8, 12, 14, 16 and 17 with widths 4, 4, 4, 2, 2, 1 and
  /// 1, which add up to the 18-byte total. The padding byte at 17 is registered as well, so the
  /// full width is covered.
  /// </summary>
  internal class AnnotationReferenceDescriptorExtra : ByteStructure
  {
    //    The following table summarizes the format below and can be used for quick lookups.


    // Total Size: 18 bytes
    //==========================================================
    // byte[0]    : Parent annotation paragraph
    // byte[4]    : next declared annotation paragraph
    // byte[8]    : previous declared annotation paragraph
    // byte[12]   : Refers to an entry of the EnumeratedMatrixPlacedList list
    // byte[14]   : Relative index of the top-level parent comment of this comment
    // byte[16]   : at ( ATRD.fProtected )?Points to DopBase.ptagAnnotationProtection:0 - not protected; 1 protected
    // byte[17]   : Padding

    /// <summary>
    /// Static constructor
    /// </summary>
    static AnnotationReferenceDescriptorExtra()
    {
      // * Initialize StructureBase
      //0
      SetInteger(0, 4);
      //4
      SetInteger(4, 4);
      //8
      SetInteger(8, 4);
      //12
      SetInteger(12, 2);
      //14
      SetInteger(14, 2);
      //16
      SetInteger(16, 1);
      //17
      SetInteger(17, 1);
      // * Initialization of StructureBase done.
    }
  }
}
