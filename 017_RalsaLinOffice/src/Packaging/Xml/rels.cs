/*
 * Names the relationships namespace and the element and attribute names of a relationships
 * document, which RelationshipCollection reads and writes. Unlike the other namespace classes it
 * declares no Prefix, so All holds only the namespace and the names. ZipPackage builds its
 * relationships name table from it.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Packaging.Xml
{
    internal static class rels
    {
        public const string Namespace = "http://schemas.openxmlformats.org/package/2006/relationships";

        public const string Relationships = "Relationships";
        public const string Relationship = "Relationship";
        public const string Id = "Id";
        public const string Type = "Type";
        public const string Target = "Target";
        public const string TargetMode = "TargetMode";

        public static readonly IEnumerable<string> All =
            RalsaLin.Office.Xml.XExtensions.GetConstStringFields(typeof(rels), Namespace,
                Relationships,
                Relationship,
                Id,
                Type,
                Target,
                TargetMode);
    }
}
