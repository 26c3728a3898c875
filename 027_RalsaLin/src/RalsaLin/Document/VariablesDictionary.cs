/*
 * A string dictionary with case-insensitive keys that rejects null or empty keys. The copy
 * constructor re-adds each pair, so every pair goes through that validation.
 */
using System;

namespace RalsaLin.Document
{
	public sealed class VariablesDictionary : DictionaryBase<string, string>
	{
		internal VariablesDictionary() : base(StringComparer.OrdinalIgnoreCase)
		{
		}

		internal VariablesDictionary(VariablesDictionary source)
			: this()
		{
			foreach (var kvp in source)
				Add(kvp.Key, kvp.Value);
		}

		protected override void ValidateBeforeAdd(string key, string value)
		{
			base.ValidateBeforeAdd(key, value);
			if (string.IsNullOrEmpty(key))
				throw new ArgumentException(Messages.ItemNullOrEmpty("key"));
		}
	}
}
