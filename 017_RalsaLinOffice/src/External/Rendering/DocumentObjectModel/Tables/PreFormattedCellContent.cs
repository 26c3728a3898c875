/*
 * Wraps an element collection that is rendered as given. It reports zero width and height, no
 * breaking and an incomplete format. Emptiness comes from the collection. Whether any floating
 * drawing sits inside is found by a recursive search that runs once and is then cached.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System.Diagnostics;

    /// <summary>
    /// Represents a <see cref="CellContent"/> containing pre-formatted elements.
    /// </summary>
    sealed class PreFormattedCellContent : CellContent
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentElements elements;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? hasAnyFloatingDrawing;

        /// <summary>
        /// Initializes a new instance of the <see cref="PreFormattedCellContent"/> class.
        /// </summary>
        /// <param name="elements">A <see cref="DocumentElement"/> collection containing the elements to be rendered.</param>
        public PreFormattedCellContent(DocumentElements elements)
        {
            this.elements = elements;
        }

        public override DocumentElements Elements
        {
            get { return elements; }
        }

        public override bool IsEmpty
        {
            // A null collection and one with no items both count as empty.
            get { return Elements == null || Elements.Count <= 0; }
        }

        public override bool CanBeBreakable
        {
            get { return false; }
        }

        public override double Height
        {
            get { return 0; }
        }

        public override double Width
        {
            get { return 0; }
        }

        public override bool IsFormatComplete
        {
            get { return false; }
        }

        public override bool HasAnyFloatingDrawing
        {
            get
            {
                // Searched only on the first read; empty content gives false without walking
                // anything.
                if (!hasAnyFloatingDrawing.HasValue)
                    hasAnyFloatingDrawing = !IsEmpty && IsAnyFloatingDrawingInCollection(Elements);
                return hasAnyFloatingDrawing.GetValueOrDefault();
            }
        }

        public override string ToString()
        {
            // Empty content prints as an empty string, matching the Empty singleton.
            return IsEmpty ? string.Empty : Elements.ToString();
        }

        /// <summary>
        /// Searches depth-first and returns true at the first floating drawing. Non-floating
        /// drawings are skipped. Paragraphs, formatted text and hyperlinks are searched through
        /// their own elements, and any other item type is ignored. For example, a floating drawing
        /// inside a hyperlink inside a paragraph is found two levels down.
        /// </summary>
        private static bool IsAnyFloatingDrawingInCollection<T>(DocumentObjectCollection<T> items) where T : DocumentObject
        {
            foreach (var item in items)
            {
                var drawing = item as Shapes.DrawingObject;
                if (drawing != null)
                {
                    if (drawing.IsFloating)
                        return true;
                    continue;
                }
                var paragraph = item as Paragraph;
                if (paragraph != null)
                {
                    if (IsAnyFloatingDrawingInCollection(paragraph.Elements))
                        return true;
                    continue;
                }
                var formatted = item as FormattedText;
                if (formatted != null)
                {
                    if (IsAnyFloatingDrawingInCollection(formatted.Elements))
                        return true;
                    continue;
                }
                var hyperlink = item as Hyperlink;
                if (hyperlink != null)
                {
                    if (IsAnyFloatingDrawingInCollection(hyperlink.Elements))
                        return true;
                    continue;
                }
            }
            return false;
        }
    }
}
