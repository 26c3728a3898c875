// Used by EntitySerializer.
namespace RalsaLin.Mime
{
    internal static class EntityExtensions
    {
        /// <summary>
        /// A body part in RTF (not an attachment), which a mail client adds beside the text and
        /// HTML bodies.
        /// </summary>
        public static bool IsBodyRtf(this Entity entity)
        {
            var content = entity as ContentEntity;
            return content != null
                && content.ContentType == MediaTypes.ApplicationRtf
                && !string.Equals(content.Disposition, "attachment", System.StringComparison.OrdinalIgnoreCase);
        }
    }
}
