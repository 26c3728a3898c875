/*
 * Turns markup-compatibility alternate content and legacy pict elements into inline drawing
 * elements, handing every VML picture to WordMLVmlReader. ReadAlternateContent walks the Fallback
 * children, reads each through ReadFallback and returns the first drawing element it accepts. The
 * static MarkupLanguage setting, shared by all calls, changes which fallback results are accepted.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.WordML.Drawing
{
    internal abstract class WordMLDrawingReader
    {
        protected readonly WordMLIDrawingReaderContext context;

        protected WordMLDrawingReader(WordMLIDrawingReaderContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Static, so one setting applies to every reader and every call at once; when it is VML,
        /// any non-null fallback result is returned whatever its type.
        /// </summary>
        internal static WordMLMarkupLanguage MarkupLanguage;

        public static Inline ReadAlternateContent(XElement AlternateContent, WordMLIDrawingReaderContext context)
        {
            Inline inline = null;
            bool shape = false;
            bool content = false;

            foreach (XElement choice in AlternateContent.Elements)
            {
                if (choice.Name == "Fallback" && (!shape || MarkupLanguage == WordMLMarkupLanguage.VML || !content))
                {
                    DrawingElement drawingElement = ReadFallback(choice, context);
                    if (drawingElement != null && (!shape || MarkupLanguage == WordMLMarkupLanguage.VML || drawingElement is Picture))
                    {
                        return drawingElement;
                    }

                    // When the inline already holds a shape, a fallback shape only lends it the
                    // fill and outline it lacks. They are passed as clones, so the two shapes
                    // share no format objects.
                    Shape fallbackShape = drawingElement as Shape;
                    if (fallbackShape != null)
                    {
                        Shape inlineShape = inline as Shape;
                        if (inlineShape != null)
                        {
                            if (!inlineShape.HasFill)
                                inlineShape.FallbackFill = fallbackShape.Fill.Clone();
                            if (!inlineShape.HasOutline)
                                inlineShape.FallbackOutline = fallbackShape.Outline.Clone();

                            return inline;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Looks only at the first child element. A pict child is read as VML; any other first
        /// child, or an empty Fallback, yields null, so later children are never examined.
        /// </summary>
        private static DrawingElement ReadFallback(XElement Fallback, WordMLIDrawingReaderContext context)
        {
            foreach (XElement child in Fallback.Elements)
            {
                if (child.Name == "pict")
                    return WordMLVmlReader.Read(child, context);
                else
                    return null;
            }
            return null;
        }

        public static Inline ReadPict(XElement pict, WordMLIDrawingReaderContext context)
        {
            return WordMLVmlReader.Read(pict, context);
        }
    }
}
