using System;
using System.Windows;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies text layout information (such as alignment, orientation and tab stops)
    /// when displaying text.
    /// </summary>
    sealed class XStringFormat
    {
        /// <summary>
        /// Horizontal text alignment.
        /// </summary>
        private XStringAlignment alignment;

        /// <summary>
        /// Vertical text alignment.
        /// </summary>
        private XLineAlignment lineAlignment;

        /// <summary>
        /// Various string format flags.
        /// </summary>
        private XStringFormatFlags formatFlags;

        /// <summary>
        /// Gets or sets the horizontal alignment of the string.
        /// </summary>
        public XStringAlignment Alignment
        {
            // A new XStringFormat holds the zero value of each enum until set. The setter stores
            // any value unchecked, including values outside the declared members.
            get { return this.alignment; }
            set { this.alignment = value; }
        }

        /// <summary>
        /// Gets or sets the vertical alignment of the string.
        /// </summary>
        public XLineAlignment LineAlignment
        {
            // Independent of Alignment: setting one never changes the other, so both must be set
            // to get, say, centred text in both directions.
            get { return this.lineAlignment; }
            set { this.lineAlignment = value; }
        }

        /// <summary>
        /// Gets a default instance of StringFormat (read-only).
        /// </summary>
        [Obsolete("Use XStringFormats.Default. (Note plural in class name.)")]
        public static XStringFormat Default { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for top left text alignment (read-only).
        /// </summary>
        [Obsolete("Use XStringFormats.Default. (Note plural in class name.)")]
        public static XStringFormat TopLeft { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for center text alignment (read-only).
        /// </summary>
        [Obsolete("Use XStringFormats.Center. (Note plural in class name.)")]
        public static XStringFormat Center { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for top center text alignment (read-only).
        /// </summary>
        [Obsolete("Use XStringFormats.TopCenter. (Note plural in class name.)")]
        public static XStringFormat TopCenter { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for bottom center text alignment (read-only).
        /// </summary>
        [Obsolete("Use XStringFormats.BottomCenter. (Note plural in class name.)")]
        public static XStringFormat BottomCenter { get { return null; } }

        /// <summary>
        /// Gets or sets the formatting flags for this StringFormat object.
        /// </summary>
        public XStringFormatFlags FormatFlags
        {
            // Flags are stored exactly as given; any combination of members is kept without
            // checking.
            get { return this.formatFlags; }
            set { this.formatFlags = value; }
        }
    }

    /// <summary>
    /// Provides predefined StringFormat objects.
    /// </summary>
    static class XStringFormats
    {
        /// <summary>
        /// Gets the instance of StringFormat for default text alignment (read-only).
        /// </summary>
        public static XStringFormat Default { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for top left text alignment (read-only).
        /// </summary>
        public static XStringFormat TopLeft { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for center text alignment (read-only).
        /// </summary>
        public static XStringFormat Center { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for top center text alignment (read-only).
        /// </summary>
        public static XStringFormat TopCenter { get { return null; } }

        /// <summary>
        /// Gets the instance of StringFormat for bottom center text alignment (read-only).
        /// </summary>
        public static XStringFormat BottomCenter { get { return null; } }
    }
}
