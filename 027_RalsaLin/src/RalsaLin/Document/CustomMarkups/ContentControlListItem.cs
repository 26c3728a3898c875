using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Represents information about a list item.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "This class is not publicly exposed.")]
    public class ContentControlListItem
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ContentControlListItem"/> class.
        /// </summary>
        /// <param name="displayName">The item display name.</param>
        public ContentControlListItem(string displayName)
            : this(displayName, displayName)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentControlListItem"/> class.
        /// </summary>
        /// <param name="displayName">The item display name.</param>
        /// <param name="value">The item value.</param>
        public ContentControlListItem(string displayName, string value)
        {
            // Through the one-argument constructor, the display name also becomes the stored
            // value.
            DisplayName = displayName;
            Value = value;
        }

        /// <summary>
        /// Gets or sets the display name of the item.
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// Gets or sets the value of the item.
        /// </summary>
        public string Value { get; set; }

        /// <summary>
        /// This creates an independent copy, so a cloned control's list can be edited separately.
        /// </summary>
        internal ContentControlListItem Clone()
        {
            return new ContentControlListItem(DisplayName, Value);
        }
    }
}
