// Written from its callers in this library (PackagePartType); no copy of it stands in the sources.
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
