using System.Collections.Generic;

namespace RalsaLin.Document
{
    /// <summary>An element that holds child element collections.</summary>
    internal interface IContentElement
    {
        IEnumerable<ElementCollection> Content { get; }
    }

    /// <summary>What an element hangs from: the document itself or the collection that holds it.</summary>
    internal interface IDocumentOrCollection
    {
        DocumentModel Document { get; }

        ElementCollection Collection { get; }
    }
}
