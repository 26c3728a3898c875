/*
 * Maps a node name to an HTML node type, but always returns the enum's default value.
 */
using External.Html.Internal;

namespace External.Html
{
    internal static class HtmlUtility
    {
        public static HtmlNodeType NodeTypeFromName(string nodeName)
        { return default(HtmlNodeType); }
    }
}
