/*
 * Models a drop-down form field as an ordered list of item strings, a default index and an
 * optional selected index. Value looks up the selected item or returns null. ValueOrDefault falls
 * back to the default item. Both read the list by position, so the indices must stay inside Items.
 * ResetCore clears only the selection. Copy duplicates all three pieces of state after the base
 * class copies its own.
 */
namespace RalsaLin.Office.Document
{
    using RalsaLin.Office.Document.Internal;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Text;

    /// <summary>
    /// Represents a drop-down form field.
    /// </summary>
    public sealed class FormDropDownData : FormFieldData
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<string> items;
        /// <summary>
        /// Index into items used when nothing is selected; it is never checked against the list's
        /// length.
        /// </summary>
        private int defaultItemIndex;
        /// <summary>
        /// Null means no selection; Value and ValueOrDefault both branch on this.
        /// </summary>
        private int? selectedItemIndex;

        internal FormDropDownData()
        {
            this.items =
                new List<string>();
        }

        /// <summary>
        /// Gets an object that represents the drop-down items.
        /// </summary>
        /// <value>An object that represents the drop-down items.</value>
        public IList<string> Items
        {
            get
            {
                // Returns the live list, not a copy, so adding or removing items can leave
                // DefaultItemIndex or SelectedItemIndex pointing past the end.
                return this.items;
            }
        }

        #region FormFieldData

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override FieldType FieldType
        {
            get
            {
                return FieldType.FormDropDown;
            }
        }

        #endregion

        #region IDebugView

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                var builder =
                    new StringBuilder();
                builder.AppendFormat("Name = {0}", this.Name);
                // Each item is listed with its position, so a field with items "A" and "B" shows
                // "Items = 2, Item 0 = A, Item 1 = B".
                if (this.HasData)
                {
                    builder.AppendFormat(", Items = {0}", this.items.Count);
                    for (var i = 0; i < this.items.Count; i++)
                    {
                        builder.AppendFormat(", Item {0} = {1}", i, this.items[i]);
                    }
                    builder.AppendFormat(", DefaultItemIndex = {0}", this.defaultItemIndex);
                    // A null selection formats as an empty string here.
                    builder.AppendFormat(", SelectedItemIndex = {0}", this.selectedItemIndex);
                }
                return builder.ToString();
            }
        }

        #endregion

        #region FormFieldData

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object ValueCore
        {
            get
            {
                // Gives the base class the selected item string, or null when nothing is selected.
                return this.Value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object DefaultValueCore
        {
            get
            {
                return this.DefaultValue;
            }
        }

        public int DefaultItemIndex
        {
            get
            {
                return this.defaultItemIndex;
            }
            set
            {
                this.defaultItemIndex = value;
            }
        }

        /// <summary>
        /// Gets or sets the selected item index.
        /// </summary>
        /// <value>The selected item index.</value>
        public int? SelectedItemIndex
        {
            get
            {
                return this.selectedItemIndex;
            }
            set
            {
                this.selectedItemIndex = value;
            }
        }

        /// <summary>
        /// Gets the value.
        /// </summary>
        /// <value>The value.</value>
        public string Value
        {
            get
            {
                // An index outside 0 to Count-1 makes the List indexer throw
                // ArgumentOutOfRangeException rather than return null.
                return this.selectedItemIndex != null ?
                       this.items[this.selectedItemIndex.Value]
                       :
                       null;
            }
        }

        /// <summary>
        /// Gets the default value.
        /// </summary>
        /// <value>The default value.</value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string DefaultValue
        {
            get
            {
                // With an empty list this throws ArgumentOutOfRangeException, even at the initial
                // index 0.
                return this.items[this.defaultItemIndex];
            }
        }

        /// <summary>
        /// Gets the value or default value.
        /// </summary>
        /// <value>The value or default value.</value>
        public string ValueOrDefault
        {
            get
            {
                // For items "A", "B", "C" with default index 2 and no selection this yields "C";
                // after SelectedItemIndex is set to 0 it yields "A".
                return this.selectedItemIndex != null ? this.Value : this.DefaultValue;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override bool HasDataCore
        {
            get
            {
                return true;
            }
        }

        [DebuggerStepThrough]
        protected override void ResetCore()
        {
            // Only the selection is cleared, so afterwards ValueOrDefault returns the default item
            // again.
            this.selectedItemIndex =
                null;
        }

        protected override FormFieldData CreateInstance()
        {
            return
                new FormDropDownData();
        }

        [DebuggerStepThrough]
        protected override void Copy(FormFieldData source)
        {
            base.Copy(source);

            // The cast throws InvalidCastException if source is a different kind of FormFieldData.
            this.Copy((FormDropDownData)source);
        }

        [DebuggerStepThrough]
        private void Copy(FormDropDownData source)
        {
            // Clearing first makes the result an exact copy rather than an append; the item
            // strings themselves are shared, which is harmless since strings are immutable.
            this.items.Clear();
            this.items.AddRange(source.items);
            this.defaultItemIndex = source.defaultItemIndex;
            this.selectedItemIndex = source.selectedItemIndex;
        }

        #endregion
    }
}
