using System.Collections.Generic;
using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// Represents the ATRDExtra table with its documented byte structure AnnotationReferenceDescriptorExtra
  /// Its size is stored in a longInt at DopBase.xAtnNum:0
  /// </summary>
  internal class AnnotationReferenceExtraTable : List<AnnotationReferenceDescriptorExtra>
  {
    /// <summary>
    /// Reads the ATRDExtra list from a vectorized index (OffsetsIndexFileGroup)
    /// </summary>
    public AnnotationReferenceExtraTable(FileInformationBlock fib, VirtualStream tableStream)
    {
    }
  }
}
