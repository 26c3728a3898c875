using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a collection of key-value pairs that can be used to
    /// set or retrieve values of <see cref="MergeField"/> and <see cref="DocVariable"/> instances in a document.
    /// </summary>
    public sealed class VariablesDictionary : DictionaryBase<string, string>
    {
        /// <summary>
        /// Keys are matched without regard to case, so "Name" and "NAME" are the same variable and
        /// a second Add of either one counts as a duplicate.
        /// </summary>
        internal VariablesDictionary() : base(StringComparer.OrdinalIgnoreCase)
        { }

        /// <summary>
        /// Goes through Add, so every copied entry passes ValidateBeforeAdd again.
        /// </summary>
        internal VariablesDictionary(VariablesDictionary source) : this()
        {
            foreach (KeyValuePair<string, string> item in source)
            {
                Add(item.Key, item.Value);
            }
        }

        /// <summary>
        /// Validates the specified key and value before they are added to the dictionary.
        /// </summary>
        /// <param name="key">The key of the element to add.</param>
        /// <param name="value">The value of the element to add. The value can be <b>null</b>.</param>
        protected override void ValidateBeforeAdd(string key, string value)
        {
            base.ValidateBeforeAdd(key, value);
            // Rejects an empty key as well as a null one; a null value is still allowed.
            if (string.IsNullOrEmpty(key))
            {
                throw new ArgumentException(Messages.ItemNullOrEmpty("key"));
            }
        }
    }
}
