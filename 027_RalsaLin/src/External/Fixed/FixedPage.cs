/*
 * Describes one page by its size, its drawing content, its recognised visual structure and a link
 * back to its owning document.
 */
using External.Fixed.Content;
using External.Fixed.StructureRecognition;
using System.Diagnostics;

namespace External.Fixed
{
    internal sealed class FixedPage
    {
        public double Width { get; set; }

        public double Height { get; set; }

        public PageDrawing Content { get; set; }

        public PageVisual ContentVisual { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public FixedDocument Document { get; private set; }

        /// <summary>
        /// Only the page collection calls this. It sets the owner when a page is added and clears
        /// it to null when the page is removed.
        /// </summary>
        internal void SetDocument(FixedDocument document)
        {
            this.Document = document;
        }

        public override string ToString()
        {
            // A page with no content gives an empty string, so FixedDocument.ToString can
            // concatenate pages without null checks.
            if (Content == null)
            {
                return string.Empty;
            }

            return Content.ToText();
        }
    }
}
