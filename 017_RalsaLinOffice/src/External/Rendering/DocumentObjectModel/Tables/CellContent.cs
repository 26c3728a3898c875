/*
 * Defines the abstract contract the table layout reads from a cell's content: its elements,
 * emptiness, measured size and formatting state. The nested EmptyCellContent supplies the shared
 * placeholder for a cell with nothing in it.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    abstract class CellContent
    {
        /// <summary>
        /// A single shared instance; CellData starts with it and Cell.Content substitutes it for
        /// null, so readers can call its members without a null test.
        /// </summary>
        public static readonly CellContent Empty = new EmptyCellContent();

        private sealed class EmptyCellContent : CellContent
        {
            public override DocumentElements Elements
            {
                // Elements is null here, so callers check IsEmpty before walking it.
                get { return null; }
            }

            public override bool IsEmpty
            {
                get { return true; }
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
                get { return true; }
            }

            public override bool HasAnyFloatingDrawing
            {
                get { return false; }
            }

            public override string ToString()
            {
                return string.Empty;
            }
        }

        public abstract DocumentElements Elements { get; }
        public abstract bool IsEmpty { get; }
        public abstract bool CanBeBreakable { get; }
        public abstract double Height { get; }
        public abstract double Width { get; }
        public abstract bool IsFormatComplete { get; }
        public abstract bool HasAnyFloatingDrawing { get; }
    }
}
