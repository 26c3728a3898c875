/*
 * Extends the four-sided Borders set with the two diagonal lines a cell can carry, so Cell.Edges
 * can hold all six border types. The supported list tells the base class which types exist. The
 * indexer sends the diagonals to their own properties and hands the four sides to the base
 * storage.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal class CellBorders : Borders
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly BorderType[] supportedTypes = { BorderType.Left, BorderType.Top, BorderType.Right, BorderType.Bottom, BorderType.DiagonalDown, BorderType.DiagonalUp };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override IEnumerable<BorderType> SupportedTypes
        {
            get { return supportedTypes; }
        }

        public virtual Border DiagonalDown { get; set; }
        public virtual Border DiagonalUp { get; set; }

        public override Border this[BorderType type]
        {
            get
            {
                // Diagonal types never reach the base indexer, in either the getter or the setter.
                switch (type)
                {
                    case BorderType.DiagonalDown:
                        return DiagonalDown;
                    case BorderType.DiagonalUp:
                        return DiagonalUp;
                    default:
                        return base[type];
                }
            }
            set
            {
                switch (type)
                {
                    case BorderType.DiagonalDown:
                        DiagonalDown = value;
                        break;
                    case BorderType.DiagonalUp:
                        DiagonalUp = value;
                        break;
                    default:
                        base[type] = value;
                        break;
                }
            }
        }
    }
}
