// Used by PackagePartType.
namespace RalsaLin.OpenXml.IO.Packaging
{
    internal static class PackUriHelper
    {
        /// <summary>
        /// The separator of the segments of a part name.
        /// </summary>
        public const char ForwardSlash = '/';
    }
}
