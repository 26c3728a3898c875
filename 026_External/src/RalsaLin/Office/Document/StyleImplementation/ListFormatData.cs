using RalsaLin.Office.Document.Utilities.Flyweight;


namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// Provides formatting data for elements in a document.
    /// </summary>
    internal sealed class ListFormatData : FormatData<ListFormatData>, IListFormatProvider
    {
        /// <summary>
        /// The empty element.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly ListFormatData Empty = FlyweightUtilities.CreateEmpty<ListFormatData>();

        /// <summary>
        /// Holds the value of the Ilvl property.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private int? ilvl;

        /// <summary>
        /// Holds the value of the Num property.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private ListStyleInstance num;

        /// <summary>
        /// Gets or sets the list level.
        /// </summary>
        public int? Ilvl
        {
            get { return this.ilvl; }
            set
            {
                // OnChanged is raised only when SetValue reports a real change, so setting the
                // same level again raises no change.
                if (this.SetValue(ref this.ilvl, value))
                {
                    this.OnChanged();
                }
            }
        }

        /// <summary>
        /// Gets or sets the list numbering instance.
        /// </summary>
        public ListStyleInstance Num
        {
            get { return this.num; }
            set
            {
                if (this.SetValue(ref this.num, value))
                {
                    this.OnChanged();
                }
            }
        }

        /// <summary>
        /// Gets the style.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        protected override Style StyleCore
        {
            // List format data is tied to no style; assigning a style is ignored.
            get { return null; }
            set { }
        }
        /// <summary>
        /// Gets the factory core.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        protected override FlyweightFactory<ListFormatData> FactoryCore
        {
            // There is no flyweight factory, so instances are not pooled through one.
            get { return null; }
        }

        /// <summary>
        /// Determines whether the specified format is equal to this object.
        /// </summary>
        /// <param name="other">The format data to compare with this object.</param>
        /// <returns>true if the specified format is equal to this object; otherwise, false.</returns>
        internal bool StructurallyEquals(ListFormatData other)
        {
            // Values are compared together with both inheritance masks, so two instances with the
            // same level and numbering but different inheritance are not equal.
            return (other != null)
                && (this.InheritanceMask == other.InheritanceMask)
                && (this.InheritanceMaskEx == other.InheritanceMaskEx)
                && (this.Ilvl == other.Ilvl)
                && (this.Num == other.Num);
        }

        /// <summary>
        /// Determines whether the specified format is equal to this object.
        /// </summary>
        /// <param name="other">The format data to compare with this object.</param>
        /// <returns>true if the specified format is equal to this object; otherwise, false.</returns>
        public override bool Equals(ListFormatData other)
        {
            return (other == this) || (this.StructurallyEquals(other));
        }
        /// <summary>
        /// Serves as a hash function for a particular type. GetHashCode is An Object hash function is suitable for use in hashing algorithms and data structures like a hash table.
        /// </summary>
        /// <returns>A hash code for this object.</returns>
        public override int GetHashCode()
        {
            unchecked
            {
                var result = 0;
                result = result * 17 + this.InheritanceMask.GetHashCode();
                result = result * 17 + this.InheritanceMaskEx.GetHashCode();
                result = result * 17 + this.Ilvl.GetHashCode();
                // Every field compared in StructurallyEquals is included, so equal instances hash
                // alike; a null level or numbering instance contributes 0.
                result = result * 17 + (this.Num != null ? this.Num.GetHashCode() : 0);
                return result;
            }
        }

        /// <summary>
        /// Clones the format data.
        /// </summary>
        /// <returns>The cloned format data.</returns>
        public override ListFormatData Clone()
        {
            var clone = new ListFormatData();
            this.CopyTo(clone);
            return clone;
        }
        /// <summary>
        /// Gets or sets the list level number.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        int IListFormatProvider.ListLevelNumber
        {
            // An unset level reads as 0, so callers through this interface cannot tell an unset
            // level from level 0.
            get { return this.Ilvl.GetValueOrDefault(); }
            set { this.Ilvl = value; }
        }
    }
}
