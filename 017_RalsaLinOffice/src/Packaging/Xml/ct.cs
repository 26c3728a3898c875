/*
 * Names the content-types namespace, its prefix, and the element and attribute names of the
 * content-types document. ZipPackage builds a read-only XNameTable from All and uses it when
 * reading that document, so a name added here should also be listed in the All call.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Packaging.Xml
{
    internal static class ct
    {
        public const string Namespace = "http://schemas.openxmlformats.org/package/2006/content-types";
        public const string Prefix = "ct";

        public const string Types = "Types";
        public const string Default = "Default";
        public const string Override = "Override";
        public const string Extension = "Extension";
        public const string PartName = "PartName";
        public const string ContentType = "ContentType";

        public static readonly IEnumerable<string> All =
            RalsaLin.Office.Xml.XExtensions.GetConstStringFields(typeof(ct), Namespace,
                Prefix,
                Types,
                Default,
                Override,
                Extension,
                PartName,
                ContentType);
    }
}
