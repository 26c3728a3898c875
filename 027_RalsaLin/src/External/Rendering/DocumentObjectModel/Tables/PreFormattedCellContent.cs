/*
 * Wraps an already built collection of document elements as a cell's content. It is empty when
 * there is no collection or the collection has no items. It reports zero size, no breaking and
 * incomplete formatting. HasAnyFloatingDrawing walks the elements on first use and keeps the
 * answer in a nullable field.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Xml.Linq;
using External.Rendering.DocumentObjectModel.Environments;
using External.Rendering.DocumentObjectModel.Formatting;
using DrawingObject = External.Rendering.DocumentObjectModel.Shapes.DrawingObject;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal sealed class PreFormattedCellContent : CellContent
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentElements elements;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? hasAnyFloatingDrawing;

        public PreFormattedCellContent(DocumentElements elements)
        {
            this.elements = elements;
        }

        public override DocumentElements Elements {
            get { return elements; }
        }

        public override bool IsEmpty {
            get { return Elements == null || !(Elements.Count > 0); }
        }

        public override bool CanBeBreakable {
            get { return false; }
        }

        public override double Height {
            get { return 0; }
        }

        public override double Width {
            get { return 0; }
        }

        public override bool IsFormatComplete {
            get { return false; }
        }

        public override bool HasAnyFloatingDrawing {
            get
            {
                if (!hasAnyFloatingDrawing.HasValue)
                {
                    // Empty content returns false before any walk, which also keeps a null
                    // Elements from being enumerated; afterwards the field always holds a value.
                    hasAnyFloatingDrawing = !IsEmpty && IsAnyFloatingDrawingInCollection(Elements);
                }

                return hasAnyFloatingDrawing.GetValueOrDefault();
            }
        }

        public override string ToString()
        {
            // Empty content, including a null collection, prints as an empty string.
            return !IsEmpty ? Elements.ToString() : String.Empty;
        }

        /// <summary>
        /// Searches depth first. A drawing object ends the search with true when it is floating;
        /// otherwise it is skipped without looking inside it. Paragraphs, formatted text and
        /// hyperlinks are searched through their own Elements, and any other item is ignored. False
        /// means no floating drawing was found at any depth.
        /// </summary>
        private static bool IsAnyFloatingDrawingInCollection<T>(DocumentObjectCollection<T> items) where T : DocumentObject
        {
            foreach (var item in items)
            {
                DrawingObject dp;
                if ((dp = item as DrawingObject) != null)
                {
                    if (dp.IsFloating)
                        return true;

                    continue;
                }
                Paragraph paragraph;
                if ((paragraph = item as Paragraph) != null)
                {
                    if (IsAnyFloatingDrawingInCollection(paragraph.Elements))
                        return true;

                    continue;
                }
                FormattedText ft;
                if ((ft = item as FormattedText) != null)
                {
                    if (IsAnyFloatingDrawingInCollection(ft.Elements))
                        return true;

                    continue;
                }
                Hyperlink hl;
                if ((hl = item as Hyperlink) != null && IsAnyFloatingDrawingInCollection(hl.Elements))
                        return true;
            }

            return false;
        }
    }
}
