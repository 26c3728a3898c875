/*
 * A plain settable record of the optional descriptors for a kind of part or relationship;
 * PackageInfo sets only the ones that apply.
 */
namespace RalsaLin.Office.Packaging
{
    sealed class PartInfo
    {
        public string RelationshipType
        {
            get;
            set;
        }

        public string ContentType
        {
            get;
            set;
        }

        public string NamespaceUri
        {
            get;
            set;
        }

        public string NamespacePrefix
        {
            get;
            set;
        }

        public string NameHint
        {
            get;
            set;
        }

        public string Extension
        {
            get;
            set;
        }
    }
}
