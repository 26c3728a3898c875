namespace RalsaLin.Document
{
	using System;
	using RalsaLin.Document.AbstractClasses;

	/// <summary>
	/// Represents collection of built-in document properties (title, subject, author, application, saved date...).
	/// </summary>
	public sealed class BuiltInDocumentPropertiesDictionary : DictionaryBase<BuiltInDocumentProperty, string>
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="BuiltInDocumentPropertiesDictionary"/> class.
		/// </summary>
		internal BuiltInDocumentPropertiesDictionary()
			: base()
		{
		}

		/// <summary>
		/// Checks whether value is valid for the given key before the value is added to the dictionary.
		/// </summary>
		/// <param name="key">Key to be inserted to the dictionary.</param>
		/// <param name="value">Value to be inserted to the dictionary.</param>
		protected override void ValidateBeforeAdd(BuiltInDocumentProperty key, string value)
		{
			// The base checks run first, then this override adds its own rule.
			base.ValidateBeforeAdd(key, value);

			// Both null and empty strings are rejected, so no property is ever stored with an
			// empty value.
			if (string.IsNullOrEmpty(value))
				throw new ArgumentException(Messages.ItemNullOrEmpty("value"));
		}
	}
}
