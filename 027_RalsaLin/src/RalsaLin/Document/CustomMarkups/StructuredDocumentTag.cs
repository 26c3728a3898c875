/*
 * Holds a structured document tag's properties and end-character properties strings as custom
 * markup.
 */
namespace RalsaLin.Document.CustomMarkups
{
    internal sealed class StructuredDocumentTag : CustomMarkup
    {
        public string? Properties { get; set; }

        public string? EndCharacterProperties { get; set; }

        public override CustomMarkupType MarkupType => CustomMarkupType.StructuredDocumentTag;
    }
}
