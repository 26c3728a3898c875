/*
 * Holds one page of a fixed document: its size, the drawing content read from the page, the visual
 * built from it, and a back reference to the owning FixedDocument. The document reference has a
 * private setter and changes only through SetDocument. FixedPageCollection calls SetDocument with
 * its document when a page is attached and with null when the page is detached, and it refuses a
 * page already owned by another document.
 */
namespace External.Fixed
{
    using External.Fixed.Content;
    using External.Fixed.StructureRecognition;
    using System.Diagnostics;

    /// <summary>
    /// Represents an abstract fixed page in a fixed document.
    /// </summary>
    sealed class FixedPage
    {
        private double width;
        private double height;
        private PageDrawing content;
        private PageVisual contentVisual;
        private FixedDocument document;
    
        /// <summary>
        /// Gets Width.
        /// </summary>
        public double Width
        {
            get
            {
                return this.width;
            }
            set
            {
                this.width = value;
            }
        }

        /// <summary>
        /// Gets Height.
        /// </summary>
        public double Height
        {
            get
            {
                return this.height;
            }
            set
            {
                this.height = value;
            }
        }

        /// <summary>
        /// Gets Content.
        /// </summary>
        public PageDrawing Content
        {
            get
            {
                return this.content;
            }
            set
            {
                this.content = value;
            }
        }

        /// <summary>
        /// Gets ContentVisual.
        /// </summary>
        public PageVisual ContentVisual
        {
            get
            {
                return this.contentVisual;
            }
            set
            {
                this.contentVisual = value;
            }
        }

        /// <summary>
        /// Gets Document.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public FixedDocument Document
        {
            get
            {
                return this.document;
            }
            private set
            {
                this.document = value;
            }
        }
        /// <summary>
        /// Internal so that only code in this assembly, such as the page collection, can attach or
        /// detach the page.
        /// </summary>
        internal void SetDocument(FixedDocument document)
        {
            this.Document = document;
        }
    
        /// <summary>
        /// Returns the content visual in a culture-specific string format.
        /// </summary>
        public override string ToString()
        {
            // The text comes solely from ContentVisual, which must be set before this is called.
            return this.ContentVisual.ToString();
        }
    }
}
