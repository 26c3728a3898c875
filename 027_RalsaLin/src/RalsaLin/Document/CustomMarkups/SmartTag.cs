/*
 * Holds a smart tag's element name, URI and properties string as custom markup of type SmartTag.
 */
namespace RalsaLin.Document.CustomMarkups
{
    internal sealed class SmartTag : CustomMarkup
    {
        public string? Element { get; set; }

        public string? Uri { get; set; }

        public string? Properties { get; set; }

        public override CustomMarkupType MarkupType => CustomMarkupType.SmartTag;
    }
}
