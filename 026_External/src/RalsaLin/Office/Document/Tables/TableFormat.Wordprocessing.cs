/*
 * Declares a sealed Format subclass that exposes table-level settings: style and style options,
 * row and column banding, preferred width, alignment, left indent, background, borders,
 * positioning, default cell padding and spacing, and automatic resizing. In the code shown, each
 * getter returns a fixed value (null, zero or true). Each setter, both constructors and every void
 * method has an empty body, so nothing written through a property can be read back and no state
 * carries from one call to the next. Only the three static fields are given values; the instance
 * fields keep their defaults.
 */
#region Using Directives

using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;

using External;

using Torlavo.Infrastructure;
using RalsaLin.Office.Document.Internal;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utility;
using Wordprocessing = DocumentOoxmlSchemas.VsdOoxml.Wordprocessing;

#endregion // Using Directives

namespace RalsaLin.Office.Document.Tables
{
    public sealed class TableFormat : Format
    {
        #region Constant Declarations

        /// <summary>
        /// Lists the six border sides a table format handles: the four outer edges plus the inner
        /// horizontal and inner vertical lines. The length of this array also sizes
        /// emptyBordersData below.
        /// </summary>
        private static readonly SingleBorderType[] supportedBorderTypes = new[] { SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right, SingleBorderType.InsideHorizontal, SingleBorderType.InsideVertical };
        /// <summary>
        /// Built once with a count equal to supportedBorderTypes.Length, which is 6. Static field
        /// initializers run in textual order, so the array must be declared above this line. Moving
        /// this line first would read a null array and throw during type initialization.
        /// </summary>
        private static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(supportedBorderTypes.Length);
        /// <summary>
        /// A single default TablePositioningData, created with the parameterless constructor once
        /// when the type is initialized and shared by all instances.
        /// </summary>
        private static readonly TablePositioningData emptyPositoningData = new TablePositioningData();

        #endregion // Constant Declarations

        #region Private Fields

        private IFormatProvider<TableFormatData> provider;
        private TablePositioning positioning;
        private MultipleBorders borders;

        #endregion // Private Fields

        #region Construction

        [MethodImpl(MethodImplOptions.NoInlining)]
        public TableFormat()
        { }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal TableFormat(IFormatProvider<TableFormatData> provider)
        { }

        #endregion // Construction

        #region Private Properties

        /// <summary>
        /// Returns null on every read, so any member that looked up table data through this
        /// property would get nothing back.
        /// </summary>
        private TableFormatData Data
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        #endregion // Private Properties

        #region Protected Properties

        protected override DocumentModel DocumentCore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        #endregion // Protected Properties

        #region Internal Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void SetOwner(IFormatProvider<TableFormatData> parent, ref TableFormatData tableFormatDataField)
        { }

        #endregion // Internal Methods

        #region Public Properties

        public TableStyle Style
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public TableStyleOptions StyleOptions
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// The getter returns 0 whatever value was last assigned, because the setter body is empty.
        /// ColumnBandSize below behaves the same way.
        /// </summary>
        public int RowBandSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public int ColumnBandSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public TableWidth PreferredWidth
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public HorizontalAlignment Alignment
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// The getter returns 0 for every instance, and the setter discards its value.
        /// </summary>
        public double IndentFromLeft
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public Color BackgroundColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// This property is write-only, since it has no getter. DebuggerBrowsableState.Never hides
        /// it from the debugger's variable windows.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ShadingData? Shading
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        //----------------------------------------------------------------------
        public MultipleBorders Borders
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        //----------------------------------------------------------------------
        internal bool HasTablePositioning
        {
            // Returns true for every instance. HasDefaultCellSpacing below also always returns
            // true.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        public TablePositioning Positioning
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        public Padding DefaultCellPadding
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Hidden from debugger variable windows, like the top, right and bottom padding properties
        /// that follow. Each of these four getters returns 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingLeft
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingTop
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingRight
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingBottom
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        public double DefaultCellSpacing
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        internal bool HasDefaultCellSpacing
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// The getter returns true on every read, so assigning false has no visible effect.
        /// </summary>
        public bool AutomaticallyResizeToFitContents
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        #endregion // Public Properties

        #region Private Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void SetTableGridStyle()
        { }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetProperty(Action<TableFormatData> action)
        { }

        #endregion // Private Methods

        #region Public Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void ClearFormatting()
        { }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            // Returns true for any argument, including null or an object of another type.
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            // Returns 0 for every instance. Since Equals treats all objects as equal, a single
            // shared hash code keeps the equal-objects-equal-hashes contract intact.
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator ==(TableFormat first, TableFormat second)
        {
            return true;
        }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator !=(TableFormat first, TableFormat second)
        {
            return true;
        }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        public TableFormat Clone()
        {
            // Returns null on every call, so a caller never receives a new TableFormat from this
            // method.
            return null;
        }

        #endregion // Public Methods

        #region Private Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        private T ResolveValue<T>(External.Func<TableFormatData, T> resolverFunc)
        {
            // Returns default(T) without invoking resolverFunc. That result is null for reference
            // and nullable types, and zero or false for value types such as int or bool.
            return default(T);
        }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static TableWidth? GetPreferredWidth(TableFormatData data)
        {
            // Returns null for any data, including null, without reading its argument. Every
            // static Get helper below does the same.
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static HorizontalAlignment? GetAlignment(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetIndentFromLeft(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Color? GetBackgroundColor(TableFormatData data)
        {
            return null;
        }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        private SingleBorder? GetBorder(int borderIndex)
        {
            // Returns null for every borderIndex, whether or not the index falls within the six
            // entries of supportedBorderTypes.
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetBorders(External.Func<MultipleBordersData, MultipleBordersData> bordersDataSetter)
        { }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static TablePositioningData? GetPositioningData(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private TablePositioningData ResolvePositioningData()
        {
            // Builds and returns a new TablePositioningData with the parameterless constructor on
            // every call, rather than returning the shared emptyPositoningData field.
            return new TablePositioningData();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetPositioning(External.Func<TablePositioningData, TablePositioningData> positioningDataSetter)
        { }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static TablePositioningData? GetExistingPositioningData(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetDefaultCellPaddingLeft(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetDefaultCellPaddingTop(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetDefaultCellPaddingRight(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetDefaultCellPaddingBottom(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetDefaultCellSpacing(TableFormatData data)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double? GetExistingDefaultCellSpacing(TableFormatData data)
        {
            return null;
        }

        //----------------------------------------------------------------------
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool? GetAutomaticallyResizeToFitContents(TableFormatData data)
        {
            // Returns null regardless of the data passed in, so the result never holds true or
            // false.
            return null;
        }

        #endregion // Private Methods
    }
}
