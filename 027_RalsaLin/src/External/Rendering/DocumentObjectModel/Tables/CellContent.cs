/*
 * Defines the read-only surface that layout reads from any cell's content: its elements,
 * emptiness, breakability, size, whether formatting is complete and whether it holds floating
 * drawings. A single shared Empty instance stands for a cell with nothing in it; Cell.Content
 * stores it in place of null and CellData starts with it.
 */
using External.Rendering.DocumentObjectModel.Environments;
using External.Rendering.DocumentObjectModel.Formatting;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal abstract class CellContent
    {
        #region Properties

        /// <summary>
        /// Its Elements is null, so code reading Elements should check IsEmpty first.
        /// </summary>
        public static readonly CellContent Empty = new EmptyCellContent();

        private sealed class EmptyCellContent : CellContent
        {
            public override DocumentElements Elements {
                get { return null; }
            }

            public override bool IsEmpty {
                get { return true; }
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

            /// <summary>
            /// Empty content reports formatting as complete with zero size, whereas
            /// PreFormattedCellContent reports it as incomplete.
            /// </summary>
            public override bool IsFormatComplete {
                get { return true; }
            }

            public override bool HasAnyFloatingDrawing {
                get { return false; }
            }

            public override string ToString()
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Gets the elements which belong to this cell.
        /// </summary>
        public abstract DocumentElements Elements { get; }

        public abstract bool IsEmpty { get; }

        public abstract bool CanBeBreakable { get; }

        public abstract double Height { get; }

        public abstract double Width { get; }

        public abstract bool IsFormatComplete { get; }

        public abstract bool HasAnyFloatingDrawing { get; }


        #endregion
    }
}
