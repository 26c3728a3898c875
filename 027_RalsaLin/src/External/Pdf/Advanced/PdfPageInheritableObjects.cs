using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Objects;

namespace External.Pdf.Advanced
{
    /// <summary>
    /// Holds the media box, crop box and rotation that pages inherit.
    /// </summary>
    sealed class PdfPageInheritableObjects : PdfDictionary
    {
        // Current media box and crop box.
        PdfRectangle mediaBox, cropBox;

        // Current number of degrees page is rotated clockwise. Default is 0.
        int rotate;

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfPageInheritableObjects"/> class.
        /// </summary>
        public PdfPageInheritableObjects() { }
        
        /// <summary>
        /// Gets or sets the media box of the page. 
        /// </summary>
        public PdfRectangle MediaBox { get { return this.mediaBox; } set { this.mediaBox = value; } }

        /// <summary>
        /// Gets or sets the crop box of the page.
        /// </summary>
        public PdfRectangle CropBox { get { return this.cropBox; } set { this.cropBox = value; } }

        /// <summary>
        /// Gets or sets the number of degrees that a page is to be rotated clockwise when displayed or printed.
        /// The value must be a multiple of 90. The default value is zero.
        /// </summary>
        public int Rotate 
        {
            get { return this.rotate; }
            set
            {
                // The C# remainder keeps the sign, so -90 and 450 pass and are stored as given; 45
                // throws.
                if (value % 90 != 0)
                    throw new ArgumentException("The value must be a multiple of 90.", "Rotate");
                this.rotate = value; 
            }
        }
    }
}
