using System.Globalization;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Encapsulates the list formatting for the <see cref="Paragraph"/>.
    /// </summary>
    public sealed class ListFormat : Format
    {
        private IListFormatProvider provider;

        /// <summary>
        /// Initializes a new instance of the <see cref="ListFormat"/> class.
        /// </summary>
        public ListFormat()
            : this(new ListFormatData())
        {
        }

        internal ListFormat(IListFormatProvider provider)
        {
            this.provider = provider;
        }

        #region Properties

        internal ListStyleInstance StyleInstance
        {
            get
            {
                return ResolveValue(this.provider, data => data.Num);
            }

            set { FlyweightUtilities.ExecuteModify(this.provider, data => data.Num = value); }
        }

        /// <summary>
        /// Gets the <see cref="Style"/> of the list.
        /// </summary>
        public ListStyle Style
        {
            get
            {
                ListStyleInstance styleInstance = this.StyleInstance;
                // A document's NoNum sentinel means "no list" and is reported as a null style.
                // Without a document the sentinel cannot be recognised, so any instance counts as
                // a list.
                if (styleInstance != null && (this.Document == null || !ReferenceEquals(styleInstance, this.Document.Styles.NoNum)))
                    return styleInstance.style;

                return null;
            }

            set
            {
                CheckStyleSetting(value);
                // A null style, or the document's NoList style, stores the NoNum sentinel rather
                // than null, so that the paragraph explicitly turns off numbering it inherits from
                // its style. Outside a document, a null style gives an instance with a null style.
                this.StyleInstance = this.Document != null && (value == null || ReferenceEquals(value, this.Document.Styles.NoList)) ?
                    this.Document.Styles.NoNum : new ListStyleInstance(value);
            }
        }

        /// <summary>
        /// Returns <c>true</c> if <see cref="Style"/> is a list; otherwise, <c>false</c>.
        /// </summary>
        public bool IsList => Style != null;

        /// <summary>
        /// Gets or sets the [0-based] index of the level of numbering defined for paragraph style.
        /// </summary>
        public int ListLevelNumber
        {
            get { return this.provider.ListLevelNumber; }
            set
            {
                // Nine list levels are supported, 0 through 8. Values outside that range are
                // rejected before the provider is changed.
                if (value < 0 || value > 8)
                    throw new System.ArgumentOutOfRangeException(nameof(ListLevelNumber), "ListLevelNumber can only be in range from 0 to 8.");

                this.provider.ListLevelNumber = value;
            }
        }

        /// <summary>
        /// Gets the list level format of the list definition for the current level (please see <see cref="ListLevelNumber"/>.
        /// </summary>
        public ListLevelFormat ListLevelFormat => GetListLevelFormat(ListLevelNumber);
        #endregion

        #region Methods
        internal ListLevelFormat GetListLevelFormat(int index)
        {
            ListStyleInstance styleInstance = this.StyleInstance;
            if (styleInstance == null)
                return null;

            // The index is not checked here, so the caller must pass a level from 0 to 8.
            return styleInstance.ListLevelFormats[index];
        }

        internal void SetOwner(IListFormatProvider parent)
        {
            SetOwner(parent, ref this.provider);
        }

        /// <summary>
        /// Creates a new <see cref="ListFormat"/> that contains independent copy of the original format.
        /// </summary>
        public ListFormat Clone()
        {
            ListFormatData clone = this.provider.Item.Clone();
            // The clone is detached from any document so that it can be assigned to a paragraph in
            // any document.
            clone.Document = null; // make ready for independent reuse
            return new ListFormat(clone);
        }

        /// <summary>
        /// Gets the <see cref="DocumentModel"/> to which this formatting is assigned.
        /// If formatting is not assigned to any document, returns <c>null</c>.
        /// </summary>
        protected override DocumentModel DocumentCore => this.provider.Item.Document;

        /// <summary>
        /// Resets any local formatting on this list format.
        /// </summary>
        /// <remarks>
        /// When list format is cleared of any local formatting, it is assigned no
        /// numbering instance (<see cref="Style"/> is <c>null</c>).
        /// </remarks>
        public override void ClearFormatting()
        {
            // Setting null removes the local list data, so Style then reports null, as the remarks
            // describe.
            this.provider.Item = null;
        }

        /// <summary>
        /// Returns a string that represents the current <see cref="ListFormat"/>.
        /// </summary>
        /// <returns>
        /// A string that represents the current <see cref="ListFormat"/>.
        /// </returns>
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "ListLevelNumber = {0}, Style = {1}", this.ListLevelNumber, this.Style);
        }

        /// <summary>
        /// Compares the current instance with another object of the same type and returns an integer that indicates
        /// whether the current instance is equal to the other object.
        /// </summary>
        /// <param name="obj">
        /// Object to compare with the current instance.
        /// </param>
        /// <returns>
        /// A value that indicates whether the current instance is equal to a specified object.
        /// </returns>
        public override bool Equals(object obj)
        {
            // Equality means both wrap the same provider, not that they hold equal formatting
            // values; GetHashCode uses the provider to stay consistent with this.
            return this == obj as ListFormat;
        }

        /// <summary>
        /// Returns a hash code for the current instance.
        /// </summary>
        /// <returns>
        /// A hash code for the current instance, suitable for use in hashing algorithms and data structures like a hash table.
        /// </returns>
        public override int GetHashCode()
        {
            return this.provider.GetHashCode();
        }

        /// <summary>
        /// Determines whether the specified <see cref="ListFormat"/> are equal.
        /// </summary>
        /// <param name="first">The first one <see cref="ListFormat"/> to compare.</param>
        /// <param name="second">The second one <see cref="ListFormat"/> to compare.</param>
        /// <returns>
        /// <c>true</c> if the specified <see cref="ListFormat"/> are equal; otherwise, <c>false</c>.
        /// </returns>
        public static bool operator ==(ListFormat first, ListFormat second)
        {
            return ReferenceEquals(first, second)
                   || (object)first != null && (object)second != null && ReferenceEquals(first.provider, second.provider);
        }

        /// <summary>
        /// Determines whether the specified <see cref="ListFormat"/> are inequal.
        /// </summary>
        /// <param name="first">The first one <see cref="ListFormat"/> to compare.</param>
        /// <param name="second">The second one <see cref="ListFormat"/> to compare.</param>
        /// <returns>
        /// <c>true</c> if the specified <see cref="ListFormat"/> are inequal; otherwise, <c>false</c>.
        /// </returns>
        public static bool operator !=(ListFormat first, ListFormat second)
        {
            return !(first == second);
        }
        #endregion
    }
}
