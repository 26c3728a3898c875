/*
 * Names the Dublin Core elements namespace, its dc prefix and the element names that core
 * properties take from it. All gathers the namespace, the prefix and those names through
 * GetConstStringFields, so a new constant also needs adding to that call.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Packaging.Xml
{
    internal static class dc
    {
        public const string Namespace = "http://purl.org/dc/elements/1.1/";
        public const string Prefix = "dc";

        public const string creator = "creator";
        public const string description = "description";
        public const string identifier = "identifier";
        public const string language = "language";
        public const string subject = "subject";
        public const string title = "title";

        public static readonly IEnumerable<string> All =
            RalsaLin.Office.Xml.XExtensions.GetConstStringFields(typeof(dc), Namespace,
                Prefix,
                creator,
                description,
                identifier,
                language,
                subject,
                title);
    }
}
