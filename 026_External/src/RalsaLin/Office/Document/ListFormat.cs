namespace RalsaLin.Office.Document
{
    using System;
    using StyleImplementation;

    // Formatting for lists
    public sealed class ListFormat : Format
    {
        IListFormatProvider provider;

        public ListFormat()
        {
        }

        internal ListFormat(IListFormatProvider provider)
        {
        }

        internal ListStyleInstance StyleInstance
        {
            get { return null; }
            set { }
        }

        /// <summary>
        /// The delegate always returns null for any data, so no style instance is ever created
        /// through it.
        /// </summary>
        static External.Func<ListFormatData, ListStyleInstance> TryCreateStyleInstance =
            delegate(ListFormatData data)
                {
                    ListStyleInstance value = null;
                    return value;
                };

        /// <summary>
        /// Gets or sets the list style
        /// </summary>
        public ListStyle Style
        {
            // The getter always returns null and the setter ignores assigned styles.
            get { return null; }
            set { }
        }

        /// <summary>
        /// Returns true if the paragraph is a part of list, false otherwise.
        /// </summary>
        public bool IsList
        {
            // Always true, so every paragraph reads as part of a list.
            get { return true; }
        }

        /// <summary>
        /// Gets or sets the list-level number.
        /// </summary>
        public int ListLevelNumber
        {
            // The getter always returns 0 and the setter discards the level.
            get { return default(int); }
            set { }
        }

        public ListLevelFormat ListLevelFormat
        {
            get { return null; }
        }

        internal ListLevelFormat GetListLevelFormat(int index)
        {
            // Returns null for any index, with no range check.
            return null;
        }

        #region Implementation
        internal void SetOwner(IListFormatProvider parent)
        {
        }

        public ListFormat Clone()
        {
            return null;
        }

        protected override DocumentModel DocumentCore
        {
            get { return null; }
        }
        #endregion

        public override void ClearFormatting()
        {
        }

        #region Equality
        public override string ToString()
        {
            return null;
        }

        public override bool Equals(object obj)
        {
            // Every ListFormat carries the same state, so any two instances compare equal; null and other types do not.
            return obj is ListFormat;
        }

        public override int GetHashCode()
        {
            // Always 0, which stays consistent with Equals returning true for every ListFormat.
            return default(int);
        }

        public static bool operator == (ListFormat first, ListFormat second)
        {
            // Null-safe; two nulls are equal, otherwise defers to Equals.
            return Equals(first, second);
        }

        public static bool operator != (ListFormat first, ListFormat second)
        {
            // The negation of ==, so exactly one of them holds for any pair.
            return !(first == second);
        }
        #endregion
    }
}
