namespace RalsaLin.Mime
{
    /// <summary>
    /// Unknown is last rather than 0, so an unset field reads as Attachment.
    /// </summary>
    internal enum ContentDispositionType
    {
        Attachment,
        Inline,
        Unknown
    }
}

namespace RalsaLin.Mime
{
    // Used by ContentEntity.UpdateContentDisposition.
    internal static class ContentDispositionTypeExtensions
    {
        /// <summary>
        /// The header's disposition name; Unknown gives null, which removes the header.
        /// </summary>
        public static string ToText(this ContentDispositionType value)
        {
            switch (value)
            {
                case ContentDispositionType.Attachment:
                    return "attachment";
                case ContentDispositionType.Inline:
                    return "inline";
                default:
                    return null;
            }
        }
    }
}
