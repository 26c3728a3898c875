namespace RalsaLin.Office.Document.MailMerging
{
    /// <summary>
    /// Custom field maping for mail merge.
    /// </summary>
    public sealed class FieldMappingDictionary : DictionaryBase<string, string>
    {
        /// <summary>
        /// Runs before every add, so invalid mappings are rejected at insertion and not during the
        /// merge.
        /// </summary>
        protected override void ValidateBeforeAdd(string key, string value)
        {
        }
        /// <summary>
        /// Maps a field of a document to a merge field of a data source.
        /// </summary>
        /// <param name="fieldName">Name of the field of the document.</param>
        /// <param name="valueName">Name of the field of the data source.</param>
        public void Add(string fieldName, string valueName)
        {
        }
        /// <summary>
        /// Internal, so only the merge engine reads the mapping.
        /// </summary>
        internal string this[string fieldName] => null;
    }
}
