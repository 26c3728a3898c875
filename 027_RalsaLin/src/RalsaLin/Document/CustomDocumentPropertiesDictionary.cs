/*
 * Stores custom document properties under case-insensitive keys, accepting only Boolean, Int32,
 * Double, DateTime and String values and rejecting null or empty keys and null values. A separate
 * case-insensitive LinkedSources map is kept in step with it: when a property is removed, the
 * ItemRemoved handler drops the linked-source entry with the same key.
 */
namespace RalsaLin.Document
{
    using System;
    using System.Collections.Generic;

    public sealed class CustomDocumentPropertiesDictionary : DictionaryBase<string, object>
    {
        public IDictionary<string, string> LinkedSources { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        internal CustomDocumentPropertiesDictionary()
            : base(StringComparer.OrdinalIgnoreCase)
        {
            this.ItemRemoved += this.RemoveLinkedSource;
        }

        protected override void ValidateBeforeAdd(string key, object value)
        {
            base.ValidateBeforeAdd(key, value);
            if (string.IsNullOrEmpty(key))
                throw new ArgumentException(Messages.ItemNullOrEmpty("key"));
            if (value == null)
                throw new ArgumentNullException(nameof(value));
            // The check uses the runtime type code, so other numeric types such as long, float or
            // decimal are rejected.
            switch (Type.GetTypeCode(value.GetType()))
            {
                case TypeCode.Boolean:
                case TypeCode.Int32:
                case TypeCode.Double:
                case TypeCode.DateTime:
                case TypeCode.String:
                    break;
                default:
                    throw new ArgumentException("Custom property value needs to be one of the following types: String, Boolean, Double, Int32, DateTime.");
            }
        }

        private void RemoveLinkedSource(string key)
        {
            this.LinkedSources.Remove(key);
        }
    }
}
