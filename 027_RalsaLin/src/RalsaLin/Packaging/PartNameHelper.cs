/*
 * String and URI helpers for part names. They split a name into base, trailing number and
 * extension, extract the extension, validate names and derive the relationships part name. They
 * also convert between relative targets and absolute part names by resolving both against a fixed
 * absolute base URI and keeping only the path.
 */
using System;
using System.Linq;
using System.Windows;

namespace RalsaLin.Packaging
{
    internal static class PartNameHelper
    {
        /// <summary>
        /// For "/xl/sheet12.xml", the scan walks back from just before the dot over "2" and "1" and
        /// stops at "t". That gives base "/xl/sheet", numbered true and extension ".xml". For
        /// "/docProps/core.xml", the base is "/docProps/core" and numbered is false. Here the
        /// extension keeps its dot.
        /// </summary>
        public static void GetComponents(string partName, out string basePartName, out bool numbered, out string extension)
        {
            int dot = partName.LastIndexOf('.');

            int end = dot < 0 ? partName.Length : dot;
            int start = 0;
            numbered = false;
            for (int index = end - 1; index >= 0; index--)
            {
                if (char.IsDigit(partName[index]))
                {
                    numbered = true;
                }
                else
                {
                    start = index + 1;
                    break;
                }
            }
            basePartName = partName.Substring(0, start);
            extension = dot >= 0 ? partName.Substring(dot) : string.Empty;
        }

        /// <summary>
        /// Returns the text without the dot, so "/a/b.xml" gives "xml". A name with no dot gives an
        /// empty string.
        /// </summary>
        public static string GetExtension(string partName)
        {
            int dot = partName.LastIndexOf('.');
            if (dot >= 0)
            {
                return partName.Substring(dot + 1);
            }
            return string.Empty;
        }

        public static bool IsValid(string partName)
        {
            if (string.IsNullOrEmpty(partName))
                return false;
            if (!partName.StartsWith("/", StringComparison.Ordinal))
                return false;

            // Partname requirements:
            //   - must have more than one character
            //   - should begin with forward slash "/"
            //   - should not end with forward slash "/"
            //   - should be an absolute name (no empty segments)
            //   - should not contain empty segments
            //   - should not contain backward slash "\"
            //   - should not have a segment ending with a dot "."
            //   - should not be a MS-DOS path like "C:\" (implied by the backward slash rule)
            if (
                partName.EndsWith("/", StringComparison.Ordinal)
                ||
                 (
                 (from segment in partName.Split('/').Skip(1)
                  where string.IsNullOrEmpty(segment) || segment.Contains(@"\") || segment.EndsWith(".", StringComparison.Ordinal)
                  select segment).Any()

                  ) )
                return false;

            return true;
        }

        /// <summary>
        /// "/xl/workbook.xml" gives "/xl/_rels/workbook.xml.rels". The package name "/" has nothing
        /// after its slash, so it gives "/_rels/.rels".
        /// </summary>
        public static string GetRelationshipPartName(string packageOrPartName)
        {
            int pos = packageOrPartName.LastIndexOf('/');
            return packageOrPartName.Substring(0, pos + 1) + "_rels/" + ((pos < packageOrPartName.Length - 1) ? packageOrPartName.Substring(pos + 1) : string.Empty) + ".rels";
        }

        static readonly Uri defaultUri = new Uri("http://defaultcontainer/", UriKind.Absolute);

        /// <summary>
        /// A target starting with "/" is already absolute and is returned as is. Otherwise it is
        /// resolved against the source's folder: from "/xl/workbook.xml", "worksheets/sheet1.xml"
        /// gives "/xl/worksheets/sheet1.xml" and "../docProps/core.xml" gives "/docProps/core.xml".
        /// The package "/" resolves against the root.
        /// </summary>
        public static string ResolvePartName(string sourcePartName, string target)
        {
            if (target.StartsWith("/", StringComparison.Ordinal))
                return target;

            Uri source = new Uri(defaultUri, new Uri(sourcePartName, UriKind.Relative));
            Uri combined = sourcePartName == "/" ? new Uri(defaultUri, new Uri(target, UriKind.Relative))
                                                 : new Uri(source, new Uri(target, UriKind.Relative));
            return new Uri(combined.AbsolutePath, UriKind.Relative).ToString();
        }

        /// <summary>
        /// From "/xl/workbook.xml" to "/xl/worksheets/sheet1.xml", the result is
        /// "worksheets/sheet1.xml". A part related to itself yields an empty relative URI, so its
        /// last segment, such as "workbook.xml", is returned instead.
        /// </summary>
        public static string GetRelativeName(string sourcePartName, string targetPartName)
        {
            Uri source = new Uri(defaultUri, new Uri(sourcePartName, UriKind.Relative)), target = new Uri(defaultUri, new Uri(targetPartName, UriKind.Relative));
            string relative = source.MakeRelativeUri(target).ToString();
            if (string.IsNullOrEmpty(relative))
            {
                return targetPartName.Substring(targetPartName.LastIndexOf('/') + 1);
            }
            return relative;
        }
    }
}
