namespace External.Rendering.DocumentObjectModel.Tables
{
    using System.Collections.Generic;
    using System.Diagnostics;

    using External.Rendering.DocumentObjectModel;

    /// <summary>
    /// Extends the base borders with the two diagonals, which are stored in their own properties
    /// rather than by the base indexer.
    /// </summary>
    internal class CellBorders : Borders
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly BorderType[] supportedTypes = new BorderType[] { BorderType.Left, BorderType.Top, BorderType.Right, BorderType.Bottom, BorderType.DiagonalDown, BorderType.DiagonalUp };

        /// <summary>
        /// Gets or sets the Border for the down edge of the Cell (from lower left- to upper right- corner).
        /// </summary>
        public virtual Border DiagonalDown
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the Border for the up edge of the Cell (from upper left- to lower right- corner).
        /// </summary>
        public virtual Border DiagonalUp
        {
            get;
            set;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override IEnumerable<BorderType> SupportedTypes
        {
            get { return supportedTypes; }
        }

        /// <summary>
        /// Diagonal types are routed to these properties. All other types fall through to the base
        /// storage.
        /// </summary>
        public override Border this[BorderType type]
        {
            get
            {
                switch (type)
                {
                    case BorderType.DiagonalUp:
                        return DiagonalUp;

                    case BorderType.DiagonalDown:
                        return DiagonalDown;

                    default:
                        return base[type];
                }
            }
            set
            {
                switch (type)
                {
                    case BorderType.DiagonalUp:
                        DiagonalUp = value;
                        break;

                    case BorderType.DiagonalDown:
                        DiagonalDown = value;
                        break;

                    default:
                        base[type] = value;
                        break;
                }
            }
        }
    }
}
