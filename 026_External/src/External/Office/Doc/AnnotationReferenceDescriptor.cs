using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// The comments descriptor structure is used to refer to a comment by the PlcfandRef stored in the table stream.
  /// </summary>
  internal class AnnotationReferenceDescriptor : ByteStructure
  {
    // Total Size: 30 bytes
    //==========================================================
    // byte[0]    : The year when the annotation was created
    // byte[1]    : The month when the annotation was created
    // byte[2]    : The day of the month when the annotation was created
    // byte[3]    : The hours, in 24-hour time, when the annotation was created
    // byte[4]    : The minutes past the hour when the annotation was created
    // byte[5]    : The seconds past the minute when the annotation was created
    // byte[6]    : An index identifying the day of the week on which the annotation was created. This index
    //              MUST be ignored.
    // byte[7]    : Reserved : SHOULD be Ignored
    // byte[8]    : An integer specifying the file character position of the comment 
    // byte[12]   : Unsigned integer specifying the number of the author to whom this comment belongs
    // byte[13]   : Reserved : Ignored
    // byte[14]   : Reserved : Ignored
    // byte[15]   : Reserved : Ignored
    // byte[16]   : Unsigned integer specifying the range of the main text document that this comment applies to
    // byte[20]   : Unsigned integer specifying the range of the comments text stream that is in this comments reference
    // byte[24]   : Flag denoting that the comment is automatically generated. For example, by Office Word as part
    //              of the change tracking logic.
    // byte[25]   : Reserved
    // byte[26]   : Reserved
    // byte[27]   : Reserved
    // byte[28]   : Relative index of comments text documentation
    // byte[29]   : Reserved


    /// <summary>
    /// The static constructor
    /// </summary>
    static AnnotationReferenceDescriptor()
    {
      // * Initialize StructureBase

      // byte[0]    : The year when the annotation was created
      SetInteger(0, 1, false);
      // byte[1]    : The month when the annotation was created
      SetInteger(1, 1, false);
      // byte[2]    : The day of the month when the annotation was created
      SetInteger(2, 1, false);
      // byte[3]    : The hours, in 24-hour time, when the annotation was created
      SetInteger(3, 1, false);
      // byte[4]    : The minutes past the hour when the annotation was created
      SetInteger(4, 1, false);
      // byte[5]    : The seconds past the minute when the annotation was created
      SetInteger(5, 1, false);
      // byte[6]    : An index identifying the day of the week on which the annotation was created. This index
      //              MUST be ignored.

      // byte[7]    : Reserved and SHOULD be ignored

      // byte[8]    : An integer specifying the file character position of the comment 
      SetInteger(8, 4, false);

      // byte[12]   : Unsigned integer specifying the number of the author to whom this comment belongs
      SetInteger(12, 2, false);

      // byte[13]   : Reserved and SHOULD be ignored
      // byte[14]   : Reserved and SHOULD be ignored
      // byte[15]   : Reserved and SHOULD be ignored

      // byte[16]   : Unsigned integer specifying the range of the main text document that this comment applies to
      SetInteger(16, 4, false);

      // byte[20]   : Unsigned integer specifying the range of the comments text stream that is in this comments reference
      SetInteger(20, 4, false);

      // byte[24]   : Flag denoting that the comment is automatically generated.
      SetInteger(24, 1, false);

      // byte[25]   : Reserved and SHOULD be ignored
      // byte[26]   : Reserved and SHOULD be ignored
      // byte[27]   : Reserved and SHOULD be ignored

      // byte[28]   : Relative index of comments text documentation
      SetInteger(28, 2, false);

      // byte[29]   : Reserved and SHOULD be ignored

      // * Initialization of StructureBase done.
    }
  }
}
