/*
 * Names the Dublin Core terms namespace, its prefix, and the created and modified element names.
 * All is built from these four constants through GetConstStringFields.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Packaging.Xml
{
    internal static class dcterms
    {
        public const string Namespace = "http://purl.org/dc/terms/";
        public const string Prefix = "dcterms";

        public const string created = "created";
        public const string modified = "modified";

        public static readonly IEnumerable<string> All =
            RalsaLin.Office.Xml.XExtensions.GetConstStringFields(typeof(dcterms), Namespace,
                Prefix,
                created,
                modified);
    }
}
