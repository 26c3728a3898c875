namespace External.Rendering.DocumentObjectModel
{
  /// <summary>
  /// Represents a collection of DocumentObjects.
  /// </summary>
  internal sealed class DocumentElements : DocumentObjectCollection<DocumentObject>
  {
    /// <summary>
    /// Without a parent, Document and Section lookups from the collection return null.
    /// </summary>
    public DocumentElements()
    {}

    internal DocumentElements(DocumentObject parent)
      : base(parent)
    {}
  }
}
