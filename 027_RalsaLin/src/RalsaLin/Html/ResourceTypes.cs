/*
 * String names for the two resource kinds, images and style sheets, which fit the String type
 * parameters of resource reads and events.
 */
namespace RalsaLin.Html
{
    internal static class ResourceTypes
    {
        public const string Image = "Image";
        public const string StyleSheet = "StyleSheet";
    }
}
