/*
 * Dictionary of style values keyed case-sensitively, where `TrySetValue` writes only when the key
 * is absent or maps to null, never replacing an existing value.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Html.Style
{
	/// <summary>
	/// Represents a style property storage.
	/// </summary>
	internal sealed class StyleStorage : Dictionary<string, string>
	{
		public StyleStorage()
			: base(StringComparer.Ordinal)
		{
		}

		public bool TrySetValue(string key, string value)
		{
			string existing;

			if (TryGetValue(key, out existing) && existing != null)
			{
				return false;
			}

			this[key] = value;

			return true;
		}
	}
}
