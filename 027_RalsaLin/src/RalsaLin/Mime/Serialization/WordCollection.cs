/*
 * Collects words and, on each insert, raises the highest word type seen and, once an encoded word
 * is present, the highest charset type. Only inserts update these, and nothing lowers them.
 */
using System;
using System.Collections.ObjectModel;

namespace RalsaLin.Mime.Serialization
{
    internal sealed class WordCollection : Collection<Word>
    {
        public WordType MaxWordType { get; private set; }

        public WordCharsetType MaxWordCarsetType { get; private set; }

        protected override void InsertItem(int index, Word item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }
            if (item.WordType > this.MaxWordType)
            {
                this.MaxWordType = item.WordType;
            }
            // Charsets of words inserted before the first encoded word are not counted.
            if ((this.MaxWordType == WordType.Encoded) && (item.CharsetType > this.MaxWordCarsetType))
            {
                this.MaxWordCarsetType = item.CharsetType;
            }
            base.InsertItem(index, item);
        }
    }
}
