/*
 * Represents a table column whose text is its segment lines' texts joined by the line separator
 * from StructureRecognitionExtensions, with width read from the current bounds.
 */
using External.Fixed.Content;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace External.Fixed.StructureRecognition
{
    /// <summary>
    /// Represents visual of table column.
    /// </summary>
    internal sealed class TableColumnVisual : ContentVisual
    {
        public ReadOnlyVisualCollection<SegmentLineVisual> Lines
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public override VisualType VisualType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return StructureRecognition.VisualType.TableColumnVisual; }
        }
        public double Width
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                Rectangle bounds = this.Bounds;
                return bounds.Width;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToText()
        {
            // Line texts are gathered in the collection's enumeration order. An empty Lines
            // collection gives an empty array, so Join returns an empty string.
            List<string> lines = new List<string>();
            foreach (SegmentLineVisual item in this.Lines)
            {
                lines.Add(item.ToText());
            }
            return string.Join(StructureRecognitionExtensions.GetLineSeparator(), lines.ToArray());
        }
    }

}
