/*
 * Copies PDF objects from a source document into a destination document so that each source
 * indirect object gets exactly one destination counterpart. indirectObjectMap holds that pairing,
 * and every GetOrClone overload resolves indirect references through it: a mapped object is reused
 * and an unmapped one is cloned and recorded. Set and SetClone let callers pre-pair objects so
 * that later references reuse existing destination objects. BeginClone installs the context on the
 * destination document, and EndClone, Dispose or disposal of the source document removes it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
  internal sealed class PdfCloneContext : IDisposable
  {
    public PdfDocument SourceDocument { get; }
    public PdfDocument DestinationDocument { get; }

    /// <summary>
    /// Keyed by source indirect object, valued by its destination copy, so shared or repeated
    /// references are cloned only once.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly Dictionary<PdfIndirectObject, PdfIndirectObject> indirectObjectMap = new Dictionary<PdfIndirectObject, PdfIndirectObject>();

    internal PdfCloneContext(PdfDocument sourceDocument, PdfDocument destinationDocument)
    {
      SourceDocument = sourceDocument;
      DestinationDocument = destinationDocument;
    }

    /// <summary>
    /// Pairs the indirect objects that own the two collections, so any later reference to the
    /// source's owner resolves to the destination's owner instead of a new copy.
    /// </summary>
    internal void Set(PdfBasicCollection source, PdfBasicCollection destination)
    {
      Contract.Assert(source != null);
      Contract.Assert(destination != null);
      Contract.Assert(source.IndirectParent != null);
      Contract.Assert(destination.IndirectParent != null);

      indirectObjectMap[source.IndirectParent] = destination.IndirectParent;
    }

    internal PdfBasicCollection GetOrClone(PdfBasicCollection source)
    {
      Contract.Assert(source != null);

      return (PdfBasicCollection)GetOrClone((PdfBasicContainer)source);
    }

    /// <summary>
    /// A container that is the direct value of an indirect object is reached through its owner, so
    /// the copy keeps the same indirect identity and mapping. A container with no parent or a
    /// direct parent is copied directly, with nested indirect references still routed through the
    /// map.
    /// </summary>
    internal PdfBasicContainer GetOrClone(PdfBasicContainer source)
    {
      Contract.Assert(source != null);

      PdfBasicContainer parent = source.Parent;
      return parent == null
        ? source.Clone(GetOrClone)
        : parent.IsIndirect
          ? (PdfBasicContainer)GetOrClone((PdfIndirectObject)parent).Value
          : source.Clone(GetOrClone);
    }

    internal PdfIndirectObject GetOrClone(PdfIndirectObject source)
      => GetClone(source) ?? Clone(source);

    internal PdfIndirectObject GetClone(PdfIndirectObject source)
    {
      Contract.Assert(source != null);

      return indirectObjectMap.TryGetValue(source, out PdfIndirectObject result) ? result : null;
    }

    internal void SetClone(PdfIndirectObject source, PdfIndirectObject destination)
    {
      Contract.Assert(source != null);
      Contract.Assert(destination != null);

      indirectObjectMap[source] = destination;
    }

    private PdfIndirectObject Clone(PdfIndirectObject source)
    {
      Contract.Assert(source != null);

      // The empty result is mapped before CloneValue runs, so a reference cycle leading back to
      // source finds this object instead of recursing without end.
      PdfIndirectObject result = new PdfIndirectObject();
      indirectObjectMap[source] = result;
      result.CloneValue(source, GetOrClone);
      return result;
    }

    /// <summary>
    /// Any earlier context on the destination is disposed, which ends its cloning and unhooks its
    /// source event before this one takes its place.
    /// </summary>
    public void BeginClone()
    {
      if (DestinationDocument.cloneContext != this)
      {
        DestinationDocument.cloneContext?.Dispose();
        DestinationDocument.cloneContext = this;
        SourceDocument.Disposed += OnSourceDocumentDisposed;
      }
    }

    /// <summary>
    /// Acts only while this is still the destination's current context, so a replaced context
    /// cannot clear its successor.
    /// </summary>
    public void EndClone()
    {
      if (DestinationDocument.cloneContext == this)
      {
        SourceDocument.Disposed -= OnSourceDocumentDisposed;
        DestinationDocument.cloneContext = null;
      }
    }

    public void Dispose() => EndClone();

    private void OnSourceDocumentDisposed(object sender, EventArgs e) => EndClone();
  }
}
