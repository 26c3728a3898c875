namespace RalsaLin.Office.Document
{
    /// <summary>Specifies the view to display a document in when the document is opened.</summary>
    public sealed class ViewOptions
    {
        /// <summary>
        /// The zoom is a percentage: 100 shows the document at its exact size, and 150 shows it at
        /// one and a half times that size.
        /// </summary>
        private int zoom;
        private ViewType viewType;

        /// <summary>Initializes a new instance of the <see cref="ViewOptions"/> class.</summary>
        public ViewOptions()
        {
        }

        /// <summary>Gets or sets the <see cref="ViewType" /> of the document to display when opening a document.</summary>
        /// <returns>One of the <see cref="ViewType" /> values.</returns>
        public ViewType ViewType
        {
            get
            {
                return this.viewType;
            }

            set
            {
            }
        }

        /// <summary>Gets or sets a value to zoom into the document by when the document is opened in <see cref="ViewType.PercentZoom" /> view.</summary>
        /// <returns>The value to zoom into the document when the document is opened. The value is expressed as a percentage with 100% meaning to display the exact size, hence no zoom.</returns>
        public int Zoom
        {
            // The zoom applies when the view type is PercentZoom.
            get
            {
                return this.zoom;
            }

            set
            {
            }
        }

        /// <summary>Creates a duplicate of this <see cref="ViewOptions"/>.</summary>
        /// <returns>A new <see cref="ViewOptions"/> instance that is an exact copy of the current instance.</returns>
        public ViewOptions Clone()
        {
            return default(ViewOptions);
        }
    }
}
