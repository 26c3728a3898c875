namespace External.Rendering.DocumentObjectModel
{
  /// <summary>
  /// Represents an element of a document.
  /// </summary>
  internal abstract class DocumentObject
  {
    #region Constructors

    /// <summary>
    /// A parentless object finds neither Document nor Section until SetParent links it.
    /// </summary>
    internal DocumentObject()
    { }

    internal DocumentObject(DocumentObject parent)
    {
      this.parent = parent;
    }
    #endregion

    #region Properties

    /// <summary>
    /// Gets the parent object.
    /// </summary>
    public DocumentObject Parent
    {
      get { return parent; }
    }

    /// <summary>
    /// Gets the document the object belongs to.
    /// </summary>
    public Document Document
    {
      get
      {
        // Walks up from this object itself, so a Document returns itself; the first Document found
        // up the chain wins.
        for (DocumentObject current = this; current != null; current = current.parent)
        {
          var document = current as Document;
          if (document != null)
            return document;
        }
        // Reached when no ancestor is a Document, such as a detached subtree.
        return null;
      }
    }

    /// <summary>
    /// Gets the section the object belongs to.
    /// </summary>
    public Section Section
    {
      get
      {
        // The nearest enclosing Section wins; nested sections resolve to the innermost one.
        for (DocumentObject current = this; current != null; current = current.parent)
        {
          var section = current as Section;
          if (section != null)
            return section;
        }
        return null;
      }
    }
    #endregion

    #region Methods

    /// <summary>
    /// Sets the parent.
    /// </summary>
    /// <param name="val">The new parent object.</param>
    protected void SetParent(DocumentObject val)
    {
      // Only the link upward is changed; the old and new parents' collections are not updated
      // here.
      parent = val;
    }

    #endregion

    DocumentObject parent;
  }
}
