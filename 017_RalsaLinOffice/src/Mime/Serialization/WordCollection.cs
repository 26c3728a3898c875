/*
 * Keeps the highest word type among the words added. Charset types are tracked only from the point
 * where an encoded word has been seen.
 */
using System;
using System.Collections.ObjectModel;

namespace RalsaLin.Office.Mime.Serialization  {
	internal sealed class WordCollection : Collection<Word>
	{
		public WordType MaxWordType { get; private set; }
		public WordCharsetType MaxWordCarsetType { get; private set; }

		/// <summary>
		/// Collection&lt;T&gt; routes both Add and Insert through InsertItem, so every added word
		/// updates the maxima.
		/// </summary>
		protected override void InsertItem(int index, Word item)
		{
			if (item == null)
				throw new ArgumentNullException("item");

			if (item.WordType > this.MaxWordType)
				this.MaxWordType = item.WordType;
			// Words added before the first encoded word do not affect MaxWordCarsetType.
			if (this.MaxWordType == WordType.Encoded)
			{
				if (item.CharsetType > this.MaxWordCarsetType)
					this.MaxWordCarsetType = item.CharsetType;
			}
			base.InsertItem(index, item);
		}
	}
}
