/*
 * Sealed import visitor that overrides the base hooks for the document, paragraphs, the three
 * table types, fields, runs, special characters, preserved inlines and the three drawing types.
 * Each override has an empty body, so importing these types copies no data. It keeps a readonly
 * ImportMapping, and the static Import entry point returns null for any element, flag and map.
 */
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document.Visitors
{
    internal sealed partial class ImportVisitor : ImportBaseVisitor
    {
        // Methods
        protected override void ImportData(DocumentModel source, DocumentModel destination)
        {
        }

        protected override void ImportData(Paragraph source, Paragraph destination)
        {
        }

        /// <summary>
        /// Table types are written with their full namespace because this file imports only the
        /// Drawing namespace.
        /// </summary>
        protected override void ImportData(RalsaLin.Office.Document.Tables.Table source, RalsaLin.Office.Document.Tables.Table destination)
        {
        }

        protected override void ImportData(RalsaLin.Office.Document.Tables.TableRow source, RalsaLin.Office.Document.Tables.TableRow destination)
        {
        }

        protected override void ImportData(RalsaLin.Office.Document.Tables.TableCell source, RalsaLin.Office.Document.Tables.TableCell destination)
        {
        }

        protected override void ImportData(Field source, Field destination)
        {
        }

        protected override void ImportData(Run source, Run destination)
        {
        }

        protected override void ImportData(SpecialCharacter source, SpecialCharacter destination)
        {
        }

        protected override void ImportData(PreservedInline source, PreservedInline destination)
        {
        }

        /// <summary>
        /// Static and private, taking the DrawingElement type for both arguments; its body does
        /// nothing with either.
        /// </summary>
        private static void ImportDrawingData(DrawingElement source, DrawingElement destination)
        {
        }

        protected override void ImportData(Shape source, Shape destination)
        {
        }

        protected override void ImportData(TextBox source, TextBox destination)
        {
        }

        protected override void ImportData(Picture source, Picture destination)
        {
        }

        /// <summary>
        /// Ignores element, cloneChildren and map and returns null, so callers get no imported
        /// element back even when cloneChildren is true.
        /// </summary>
        public static Element Import(Element element, bool cloneChildren, ImportMapping map)
        {
            return null;
        }

        // Fields
        private readonly ImportMapping map;
    }
}
