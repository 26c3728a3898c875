using System;

namespace RalsaLin.Document.MailMerging
{
    /// <summary>
    /// Provides mapping from a document field to the value by name.
    /// </summary>
    public sealed class FieldMappingDictionary : DictionaryBase<string, string>
    {
        /// <summary>
        /// Field names match without regard to case, so "Name" and "NAME" are the same key.
        /// </summary>
        internal FieldMappingDictionary()
            : base(StringComparer.OrdinalIgnoreCase)
        {
        }

        protected override void ValidateBeforeAdd(string key, string value)
        {
            base.ValidateBeforeAdd(key, value);
            // Null or empty keys and values are refused when added.
            if (string.IsNullOrEmpty(key))
                throw new ArgumentException(Messages.ItemNullOrEmpty("key"));
            if (string.IsNullOrEmpty(value))
                throw new ArgumentException(Messages.ItemNullOrEmpty("value"));
        }

        /// <summary>
        /// Maps a field from the document to a named value.
        /// </summary>
        /// <param name="fieldName">Field name specifies the MERGEFIELD name.
        /// The mapping of different instances of the MERGEFIELD can be specified by different FieldMapping objects.</param>
        /// <param name="valueName">The name specifies the property for data object. If it is not found in the data object,
        /// the value will be specified in the call to MailMerge.Execute(String[],Object[], InlineCollection).</param>
        public void Add(string fieldName, string valueName)
        {
            base.Add(fieldName, valueName);
        }

        internal string this[string fieldName]
        {
            get
            {
                if (fieldName is null)
                    return null;

                // An unmapped field name maps to itself, so without a mapping the field name is
                // used as the value name.
                if (!TryGetValue(fieldName, out string valueName))
                    return fieldName;

                return valueName;
            }
        }
    }
}
