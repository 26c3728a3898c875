using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Collections;
using RalsaLin.Pdf.Objects;
using RalsaLin;
using ArgumentOutOfRangeException = System.ArgumentOutOfRangeException;
using Attribute = System.Attribute;
using ArgumentNullException = System.ArgumentNullException;
using Messages = RalsaLin.Messages;
using System.Diagnostics;
using System.Reflection;

#pragma warning disable 0436

namespace RalsaLin.Pdf.IO
{
  /// <summary>
  /// A helper class for a document placed in file section or document stream (both are file sections).
  /// </summary>
  [DebuggerDisplay("Count = {Count}")]
  [DebuggerTypeProxy(typeof(EnumerableDebugView<PdfDocument>))]
  internal sealed class PdfFileDocumentCollection : IEnumerable<PdfDocument>
  {
    /// <summary>
    /// Returns the file section in which this document is located.
    /// </summary>
    public PdfFileSection FileSection { get; }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IList<PdfDocument> documents = new List<PdfDocument>();
    /// <summary>
    /// Initializes a new instance of the <see cref="PdfFileDocumentCollection"/> class.
    /// </summary>
    internal PdfFileDocumentCollection(PdfFileSection fileSection)
    {
      FileSection = fileSection;
    }
    /// <summary>
    /// Returns the number of items in this collection. Not intended for data binding.
    /// </summary>
    [Obfuscation]
    public int Count
    {
      get { return documents.Count; }
    }
    /// <summary>
    /// Attaches the file objects to the document.
    /// </summary>
    private static void Attach(PdfDocument document, PdfFileObjectCollection value)
    {
      document.SetFileObjects(value);
    }
    /// <summary>
    /// Clears the file objects of a document.
    /// </summary>
    private static void Detach(PdfDocument document)
    {
      document.SetFileObjects(null);
    }
    /// <summary>
    /// Adds the document to the collection. If the isolated file section contains a file trailer dictionary, each entry is referenced (cloned not patched) to the document, so no merging between both dictionaries is performed.
    /// </summary>
    internal void Add(PdfDocument document)
    {
      var fileObjects = new PdfFileObjectCollection(FileSection, document.Dictionary, FileSection.State == PdfFileSectionState.Writing);
      documents.Add(document);
      Attach(document, fileObjects);
      if (FileSection.State == PdfFileSectionState.Reading)
        InitializeDocumentDictionary(document.Dictionary, fileObjects);
    }
    /// <summary>
    /// Removes the document from the collection.
    /// </summary>
    internal bool Remove(PdfDocument document)
    {
      Detach(document);
      return documents.Remove(document);
    }
    /// <summary>
    /// Moves a document to a single updated document collection.
    /// </summary>
    internal void Move(PdfDocument document, PdfFileSection updateSection)
    {
      documents.Remove(document);
      document.FileObjects.SetFileSection(updateSection); //has to be the update section already (document creation is isolated)
      updateSection.Documents.documents.Add(document);
    }
    /// <summary>
    /// Clears the documents collection, and additionally removes any references to the file section and individual documents from the file objects.
    /// </summary>
    internal void Clear()
    {
      foreach (var document in this)
        Detach(document);
      documents.Clear();
    }
    /// <summary>
    /// Copies the trailer entries which are not file related, and "ID" (Document ID), into the document dictionary.
    /// </summary>
    private void InitializeDocumentDictionary(PdfDictionary documentDictionary, PdfFileObjectCollection documentFileObjects)
    {
      var fileRelatedKeys = FileSection.TrailerFileRelatedKeys;
      foreach (var pair in FileSection.Trailer.Source)
      {
        if (!fileRelatedKeys.Contains(pair.Key) || pair.Key.Equals(PdfFileTrailer.IDEntryInfo.Key)) //document object (extension) or "ID"
#pragma warning disable 0436
          documentDictionary.Add(pair.Key, documentFileObjects.Clone(pair.Value));
#pragma warning restore 0436
      }
      documentDictionary.ResetVersion();
    }
    /// <summary>
    /// Gets the enumerator to support the for-each loop.
    /// </summary>
    public IEnumerator<PdfDocument> GetEnumerator()
    {
      return documents.GetEnumerator();
    }
    /// <summary>
    /// Gets the enumerator to support the for-each loop.
    /// </summary>
    IEnumerator IEnumerable.GetEnumerator()
    {
      return documents.GetEnumerator();
    }
  }
}
