using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Represents a custom markup and its associated OpenXml markup ranges.
    /// </summary> 
    internal sealed class CustomMarkupElement
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CustomMarkupElement"/> class.
        /// </summary> 
        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "This class is not publicly exposed.")]
        public CustomMarkupElement(CustomMarkup markup, CustomMarkupRanges ranges)
        {
            Markup = markup;
            Ranges = ranges;
        }

        /// <summary>
        /// Gets the custom markup.
        /// </summary> 
        public CustomMarkup Markup { get; private set; }

        /// <summary>
        /// Gets or sets a value indicating which ranges are availabe for this custom markup.
        /// </summary> 
        public CustomMarkupRanges Ranges { get; set; }

        /// <summary>
        /// Returns a new object that is an identical copy of this instance.
        /// </summary>
        [SuppressMessage("Microsoft.Naming", "CA1716:IdentifiersShouldNotMatchKeywords", MessageId = "Clone", Justification = "This is intended.")]
        public CustomMarkupElement Clone()
        {
            // The markup instance is shared on purpose, because IsValid pairs a start with its end
            // by reference.
            return new CustomMarkupElement(Markup, Ranges);
        }

        /// <summary>
        /// Returns a string representation of the current object.
        /// </summary> 
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "{0} {1}", Markup.MarkupType, Ranges);
        }
    }
}
