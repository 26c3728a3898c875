// Used by DocumentConverter.CanParagraphBeRemoved.
using External.Rendering.DocumentObjectModel;

namespace RalsaLin.Document.Rendering
{
    /// <summary>
    /// Symbols the converter marks in the rendering model beside the ones the renderer draws.
    /// </summary>
    internal static class SpecialSymbolName
    {
        /// <summary>
        /// A symbol that stands for no text (the label of a list item whose number format is
        /// empty); the renderer draws none.
        /// </summary>
        public const SymbolName EmptyString = (SymbolName)(-1);
    }
}
