/*
 * Names the DCMI Type vocabulary namespace and its prefix. It defines no local names, so All is
 * built from those two values alone.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Packaging.Xml
{
    internal static class dcmitype
    {
        public const string Namespace = "http://purl.org/dc/dcmitype/";
        public const string Prefix = "dcmitype";

        public static readonly IEnumerable<string> All =
            RalsaLin.Office.Xml.XExtensions.GetConstStringFields(typeof(dcmitype), Namespace,
                Prefix);
    }
}
