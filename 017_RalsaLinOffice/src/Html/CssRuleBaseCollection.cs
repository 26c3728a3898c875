/*
 * An ordered list of CSS rules that rejects null entries. Index assignment and insertion, which
 * Add also goes through, throw ArgumentNullException for null.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Office.Html
{
	internal class CssRuleBaseCollection : Collection<CssRuleBase>
	{
		public CssRuleBaseCollection()
		{
		}

		/// <summary>
		/// Items are added one at a time through Add, so the null check in InsertItem also covers
		/// the initial sequence.
		/// </summary>
		public CssRuleBaseCollection(IEnumerable<CssRuleBase> items)
		{
			if (items == null)
				throw new ArgumentNullException(nameof(items));

			foreach (CssRuleBase item in items)
				this.Add(item);
		}

		protected override void SetItem(int index, CssRuleBase item)
		{
			if (item == null)
				throw new ArgumentNullException(nameof(item));

			base.SetItem(index, item);
		}

		protected override void InsertItem(int index, CssRuleBase item)
		{
			if (item == null)
				throw new ArgumentNullException(nameof(item));

			base.InsertItem(index, item);
		}
	}
}
