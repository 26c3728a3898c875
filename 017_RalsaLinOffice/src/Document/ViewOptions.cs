using System;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains properties and methods to specify how a formatted document (converted to another format) should be shown.
    /// </summary>
    public sealed class ViewOptions
    {
        private int zoom = 100;

        /// <summary>
        /// Initializes a new instance of the <see cref="ViewOptions"/> class.
        /// </summary>
        public ViewOptions()
        {
        }

        /// <summary>
        /// Specifies the input-output (I/O) format of a formatted document.
        /// </summary>
        /// <remarks>Not supported for Txt input and output.</remarks>
        public ViewType ViewType { get; set; }

        /// <summary>
        /// Gets or sets the zoom factor with which a document will be displayed:
        /// for example, 100 displays a document in 100 percent; 300 displays a document in 300 percent.
        /// </summary>
        /// <remarks>
        /// <para>The default value is 100. The value can be 10 to 500.</para>
        /// <para>Not supported for Txt input and output.</para>
        /// </remarks>
        /// <exception cref="ArgumentOutOfRangeException">When setting, the value is lower than 10 or higher than 500.</exception>
        public int Zoom
        {
            get
            {
                return zoom;
            }
            set
            {
                // The range is inclusive, so 10 and 500 are both valid.
                if (value < 10 || value > 500)
                {
                    throw new ArgumentOutOfRangeException("Zoom can only be between 10 and 500.");
                }
                zoom = value;
            }
        }

        /// <summary>
        /// Creates a deep copy of this instance.
        /// </summary>
        /// <returns>A copy of this object.</returns>
        public ViewOptions Clone()
        {
            // Assigns the field directly, which skips the range check. The source value was
            // already checked when it was set.
            return new ViewOptions
            {
                zoom = zoom,
                ViewType = ViewType
            };
        }
    }
}
