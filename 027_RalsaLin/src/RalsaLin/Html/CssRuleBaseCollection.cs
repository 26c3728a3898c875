/*
 * An ordered list of CSS rules that refuses null entries.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Html {
    internal class CssRuleBaseCollection : Collection<CssRuleBase> {

        public CssRuleBaseCollection() {}

        /// <summary>
        /// Items go in through Add, so a null element throws part way, after the earlier items are
        /// already in.
        /// </summary>
        public CssRuleBaseCollection(IEnumerable<CssRuleBase> items) {
            if (items == null) throw new ArgumentNullException("items");
            foreach (var item in items) {
                Add(item);
            }
        }

        /// <summary>
        /// Collection&lt;T&gt; routes indexer assignment, Add and Insert through SetItem and
        /// InsertItem, so checking in both blocks null on every path in.
        /// </summary>
        protected override void SetItem(int index, CssRuleBase item) {
            if (item == null) throw new ArgumentNullException("item");
            base.SetItem(index, item);
        }

        protected override void InsertItem(int index, CssRuleBase item) {
            if (item == null) throw new ArgumentNullException("item");
            base.InsertItem(index, item);
        }
    }
}
