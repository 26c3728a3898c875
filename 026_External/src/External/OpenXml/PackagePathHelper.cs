/*
 * Derives a relationships-part path from a part path by combining it with "_rels/", the second
 * item of the split part URI, and ".rels".
 */
using System;
using External.IO.Packaging;

namespace External.OpenXml
{
    internal static class PackagePathHelper
    {
        public static string GetRelationshipPartPath(string partPath)
        {
            var split = PackUriHelper.SplitPartUri(new Uri(partPath, UriKind.Relative));
            return PackUriHelper.Create(partPath, "_rels/" + split.Item2 + ".rels").ToString();
        }
    }
}
