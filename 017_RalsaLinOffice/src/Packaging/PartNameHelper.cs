/*
 * String and Uri helpers for part names. They split a name for numbering, take its extension,
 * check its form, derive its relationships part name, and convert between relative targets and
 * absolute part names.
 */
namespace RalsaLin.Office.Packaging
{
    using System;
    using System.Linq;

    static class PartNameHelper
    {
        /// <summary>
        /// A placeholder absolute base, needed because Uri resolves and relativizes only against
        /// absolute URIs; only the path of each result is used.
        /// </summary>
        static readonly Uri defaultUri = new Uri("http://defaultcontainer/", UriKind.Absolute);

        public static void GetComponents(string partName, out string basePartName, out bool numbered, out string extension)
        {
            var extensionIndex = partName.LastIndexOf('.');

            var partNameIndex = extensionIndex < 0 ? partName.Length : extensionIndex;

            var splitIndex = 0;

            numbered = false;

            // Scans back over the digits just before the extension. "/word/header12.xml" gives
            // base "/word/header", numbered true and extension ".xml", while "/a/b.xml" gives
            // numbered false. If every character before the dot is a digit, the base is empty.
            for (var i = partNameIndex - 1; i >= 0; i--)
            {
                if (char.IsDigit(partName[i]))
                {
                    numbered = true;
                }
                else
                {
                    splitIndex = i + 1;

                    break;
                }
            }

            basePartName = partName.Substring(0, splitIndex);

            extension = extensionIndex >= 0 ? partName.Substring(extensionIndex) : string.Empty;
        }

        public static string GetExtension(string partName)
        {
            var extensionIndex = partName.LastIndexOf('.');

            return extensionIndex >= 0 ? partName.Substring(extensionIndex + 1) : string.Empty;
        }

        public static bool IsValid(string partName)
        {
            if (string.IsNullOrEmpty(partName))
            {
                return false;
            }

            if (!partName.StartsWith("/", StringComparison.Ordinal))
            {
                return false;
            }

            if (partName.EndsWith("/", StringComparison.Ordinal))
            {
                return false;
            }

            // Skip(1) drops the empty segment before the leading slash. Any other empty segment
            // means a doubled slash, as in "/a//b".
            var segments = partName.Split('/').Skip(1);

            if (segments.Any(segment => string.IsNullOrEmpty(segment) || segment.Contains("\\") || segment.EndsWith(".", StringComparison.Ordinal)))
            {
                return false;
            }

            return true;
        }

        public static string GetRelationshipPartName(string packageOrPartName)
        {
            var index = packageOrPartName.LastIndexOf('/');

            // "/word/document.xml" gives "/word/_rels/document.xml.rels", and the package name "/"
            // gives "/_rels/.rels".
            return packageOrPartName.Substring(0, index + 1) + "_rels/" + (index < packageOrPartName.Length - 1 ? packageOrPartName.Substring(index + 1) : string.Empty) + ".rels";
        }

        public static string ResolvePartName(string sourcePartName, string target)
        {
            if (target.StartsWith("/", StringComparison.Ordinal))
            {
                return target;
            }

            // Relative targets are resolved against the source part, so ".." segments collapse.
            // E.g. source "/word/document.xml" with target "media/image1.png" gives
            // "/word/media/image1.png".
            var sourceUri = sourcePartName == "/" ? new Uri(defaultUri, new Uri(target, UriKind.Relative)) : new Uri(new Uri(defaultUri, new Uri(sourcePartName, UriKind.Relative)), new Uri(target, UriKind.Relative));

            return new Uri(sourceUri.AbsolutePath, UriKind.Relative).ToString();
        }

        public static string GetRelativeName(string sourcePartName, string targetPartName)
        {
            var sourceUri = new Uri(defaultUri, new Uri(sourcePartName, UriKind.Relative));

            var targetUri = new Uri(defaultUri, new Uri(targetPartName, UriKind.Relative));

            var relativeName = sourceUri.MakeRelativeUri(targetUri).ToString();

            // An empty relative URI means source and target are the same part, so the bare file
            // name is used instead, e.g. "document.xml".
            if (string.IsNullOrEmpty(relativeName))
            {
                return targetPartName.Substring(targetPartName.LastIndexOf('/') + 1);
            }

            return relativeName;
        }
    }
}
