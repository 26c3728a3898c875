/*
 * Supplies the ImportData hooks that carry formatting, styles, metadata and drawing properties
 * from each source element onto its copy, through an ImportMapping that holds the destination
 * document. Import is the entry point: it builds a fresh visitor, lets the element dispatch to its
 * Visit overload, and returns the root copy. Most hooks hand the source and copy to the map to
 * import format data and preserved-element relationships. Shape, Group and Chart share
 * ImportDrawingData, and text boxes and pictures reuse the shape hook.
 */
using System.Collections.Generic;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.Visitors
{
    internal sealed class ImportVisitor : ImportBaseVisitor
    {
        /// <summary>
        /// Gives the base class its destination document, and is used by the hooks to import
        /// styles, format data and relationships.
        /// </summary>
        private readonly ImportMapping map;
        /// <summary>
        /// Private, so Import is the only way to create a visitor and each import starts with a
        /// null Clon.
        /// </summary>
        private ImportVisitor(bool cloneChildren, ImportMapping map)
            : base(map.DestinationDocument, cloneChildren)
        {
            this.map = map;
        }

        protected override void ImportData(DocumentModel source, DocumentModel destination)
        {
            // Every source style, used or not, goes through the map before the document-level
            // character and paragraph format data are imported.
            foreach (var style in source.Styles)
            {
                map.GetOrAddDestinationStyle(style);
            }

            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportFormatData<ParagraphFormatData>(source, destination, true);
        }

        protected override void ImportData(Paragraph source, Paragraph destination)
        {
            map.ImportFormatData<ParagraphFormatData>(source, destination, true);
            // List formatting is imported only when the source paragraph has its own list format
            // data.
            if (source.listFormatData != null)
            {
                map.ImportListFormatData(source, destination, true);
            }
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);

        }

        protected override void ImportData(Tables.Table source, Tables.Table destination)
        {
            map.ImportFormatData<TableFormatData>(source, destination, true);
            // Metadata is assigned only when HasMetadata is true; otherwise the destination's
            // metadata is not set here.
            if (source.HasMetadata)
                destination.Metadata = source.Metadata.Clone();
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(TableRow source, TableRow destination)
        {
            map.ImportFormatData<TableRowFormatData>(source, destination, true);
            map.ImportFormatData<TableOverrideFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(TableCell source, TableCell destination)
        {
            map.ImportFormatData<TableCellFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(Field source, Field destination)
        {
            // Flags and preserved custom data are assigned directly. The instruction inlines are
            // then cloned through the base CloneChildren, which pushes
            // destination.InstructionInlines so their clones land there and not in the field's
            // content. This runs even when child cloning is off.
            destination.IsDirty = source.IsDirty;
            destination.IsLocked = source.IsLocked;
            destination.PreservedCustomData = source.PreservedCustomData;
            CloneChildren(source.InstructionInlines, destination.InstructionInlines);
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(Run source, Run destination)
        {
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(SpecialCharacter source, SpecialCharacter destination)
        {
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(Note source, Note destination)
        {
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(PreservedInline source, PreservedInline destination)
        {
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        /// <summary>
        /// Common drawing import, used directly by the Shape, Group and Chart hooks and, through
        /// Shape, by TextBox and Picture. It copies character format, layout, optional metadata,
        /// tag and relationships.
        /// </summary>
        private void ImportDrawingData(DrawingElement source, DrawingElement destination)
        {
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            destination.Layout = source.Layout.Clone();

            if (source.HasMetadata)
                destination.Metadata = source.Metadata.Clone();

            destination.Tag = source.Tag;
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(PreservedDrawingElement source, PreservedDrawingElement destination)
        {
        }

        protected override void ImportData(Shape source, Shape destination)
        {
            ImportDrawingData(source, destination);
            destination.SetShapeTypeUnsafe(source.ShapeType);

            // A fill is copied when HasFill is true. Only otherwise is a non-null FallbackFill
            // carried over, so this hook sets at most one of the two. Outline follows the same
            // rule below.
            if (source.HasFill)
            {
                destination.Fill = source.Fill.Clone();
            }
            else
            {
                if (source.FallbackFill != null)
                {
                    destination.FallbackFill = source.FallbackFill.Clone();
                }
            }

            if (source.HasOutline)
            {
                destination.Outline = source.Outline.Clone();
            }
            else
            {
                if (source.FallbackOutline != null)
                {
                    destination.FallbackOutline = source.FallbackOutline.Clone();
                }
            }

            // A new dictionary holds the adjust values, so later changes to the copy's entries do
            // not alter the source's dictionary.
            destination.AdjustValues = new Dictionary<string, double>(source.AdjustValues);
            destination.HorizontalRule = source.HorizontalRule;
        }

        protected override void ImportData(Group source, Group destination)
        {
            ImportDrawingData(source, destination);
            destination.Fill = source.Fill.Clone();
            destination.DrawingsInternal.LayoutData = source.DrawingsInternal.LayoutData.Clone();
        }

        protected override void ImportData(TextBox source, TextBox destination)
        {
            // The casts select the Shape overload, so a text box gets all shape and drawing data
            // before its own text box format. The text frame format is copied only when present.
            ImportData((Shape)source, (Shape)destination);
            destination.TextBoxFormat = source.TextBoxFormat.Clone();

            if (source.TextFrameFormat != null)
                destination.TextFrameFormat = source.TextFrameFormat.Clone();
        }

        protected override void ImportData(Picture source, Picture destination)
        {
            // Picture-specific values are set first. The Shape overload then copies fill, outline
            // and drawing data. OnlineVideo stays null when the source has none.
            destination.cropValue = source.cropValue;
            destination.Brightness = source.Brightness;
            destination.Contrast = source.Contrast;
            destination.OnlineVideo = source.OnlineVideo?.Clone();
            ImportData((Shape)source, (Shape)destination);
        }

        protected override void ImportData(Chart source, Chart destination)
        {
            ImportDrawingData(source, destination);
        }

        protected override void ImportData(BlockContentControl source, BlockContentControl destination)
        {
            ImportContentControlPropertiesData(source.Properties, destination.Properties);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(InlineContentControl source, InlineContentControl destination)
        {
            ImportContentControlPropertiesData(source.Properties, destination.Properties);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        protected override void ImportData(AlignmentTab source, AlignmentTab destination)
        {
            map.ImportFormatData<CharacterFormatData>(source, destination, true);
            map.ImportPreservedElementsRelationships(source, destination);
        }

        /// <summary>
        /// Acts only when source and destination belong to different documents. The source
        /// character format data is cloned for the destination document, and its character style,
        /// if any, is replaced by the style the map returns for the destination. The new format
        /// therefore does not point at a source-document style. When both sides are in the same
        /// document, or there is no character format, nothing changes here.
        /// </summary>
        private void ImportContentControlPropertiesData(ContentControlProperties source, ContentControlProperties destination)
        {
            var sourceDocument = source.Parent.Document;
            var destinationDocument = destination.Parent.Document;
            if (sourceDocument != destinationDocument)
            {
                var charFormatData = source.CharacterFormat?.Data.Clone(destinationDocument);

                if (charFormatData != null)
                {
                    CharacterStyle charStyleOriginal = charFormatData.Style;
                    if (charStyleOriginal != null)
                    {
                        charFormatData.Style = (CharacterStyle)map.GetOrAddDestinationStyle(charStyleOriginal);
                    }

                    destination.CharacterFormat = new CharacterFormat(charFormatData);
                }
            }
        }

        /// <summary>
        /// Accept dispatches to the Visit overload for the element's runtime type. The returned
        /// value is the root copy, which for a DocumentModel is map.DestinationDocument itself.
        /// </summary>
        public static Element Import(Element element, bool cloneChildren, ImportMapping map)
        {
            var visitor = new ImportVisitor(cloneChildren, map);
            element.Accept(visitor);
            return visitor.Clon;
        }
    }
}
