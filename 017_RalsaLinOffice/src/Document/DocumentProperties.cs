namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents document properties.
    /// </summary>
    public sealed class DocumentProperties
    {
        /// <summary>
        /// Both dictionaries are created with the object and never replaced, so the references read
        /// from BuiltIn and Custom stay valid.
        /// </summary>
        private readonly BuiltInDocumentPropertiesDictionary builtIn = new BuiltInDocumentPropertiesDictionary();
        private readonly CustomDocumentPropertiesDictionary custom = new CustomDocumentPropertiesDictionary();

        internal DocumentProperties()
        {
        }

        /// <summary>
        /// Gets a <see cref="BuiltInDocumentPropertiesDictionary" /> that represents built-in document properties.
        /// </summary>
        public BuiltInDocumentPropertiesDictionary BuiltIn
        {
            get { return this.builtIn; }
        }

        /// <summary>
        /// Gets a <see cref="CustomDocumentPropertiesDictionary" /> that represents custom document properties.
        /// </summary>
        public CustomDocumentPropertiesDictionary Custom
        {
            get { return this.custom; }
        }
    }
}
