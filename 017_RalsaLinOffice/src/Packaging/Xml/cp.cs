/*
 * Names the core-properties namespace of the Open Packaging Conventions, its cp prefix, and the
 * local names of its elements, as compile-time constants. All is built once from this type and the
 * listed constants through GetConstStringFields, in the same way as the other namespace classes
 * here. A constant added to the class therefore also belongs in that call.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Packaging.Xml
{
    internal static class cp
    {
        public const string Namespace = "http://schemas.openxmlformats.org/package/2006/metadata/core-properties";
        public const string Prefix = "cp";

        public const string coreProperties = "coreProperties";
        public const string category = "category";
        public const string contentStatus = "contentStatus";
        public const string keywords = "keywords";
        public const string lastModifiedBy = "lastModifiedBy";
        public const string lastPrinted = "lastPrinted";
        public const string revision = "revision";
        public const string version = "version";
        public const string value = "value";

        public static readonly IEnumerable<string> All =
            RalsaLin.Office.Xml.XExtensions.GetConstStringFields(typeof(cp), Namespace,
                Prefix,
                coreProperties,
                category,
                contentStatus,
                keywords,
                lastModifiedBy,
                lastPrinted,
                revision,
                version,
                value);
    }
}
