/*
 * Stores the table-cell formatting values of one record, each nullable so that an unset value
 * stays distinct from an explicit one. Property setters run the base class's ValidateWritable
 * check before storing, and the per-side padding getters read through the single Padding value.
 * Equals compares every field, StructurallyEquals does the same without the style, and GetHashCode
 * ORs bit patterns of most fields together. Clone copies the record and gives the copy the result
 * of FreeAndClone for its borders.
 */
using System;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class TableCellFormatData : FormatData<TableCellFormatData>
    {
        private TableWidth? preferredWidth;
        private VerticalAlignment? verticalAlignment;
        private Padding? padding;
        private bool? wrapText;
        private bool? fitText;
        private MultipleBordersData borders;
        private ShadingData? shading;
        private TableCellTextDirection? textDirection;

        /// <summary>
        /// An auto-property here; Equals and GetHashCode read it, while StructurallyEquals ignores
        /// it.
        /// </summary>
        protected override Style StyleCore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public TableWidth? PreferredWidth
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (preferredWidth != null)
                {
                    return preferredWidth.Value;
                }
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                preferredWidth = value;
            }
        }

        public VerticalAlignment? VerticalAlignment
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return verticalAlignment;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                verticalAlignment = value;
            }
        }

        public Padding? Padding
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return padding;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                padding = value;
            }
        }

        public double? PaddingLeft
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (padding != null)
                {
                    return padding.Value.Left;
                }
                return null;
            }
        }

        public double? PaddingTop
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (padding != null)
                {
                    return padding.Value.Top;
                }
                return null;
            }
        }

        public double? PaddingRight
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (padding != null)
                {
                    return padding.Value.Right;
                }
                return null;
            }
        }

        public double? PaddingBottom
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (padding != null)
                {
                    return padding.Value.Bottom;
                }
                return null;
            }
        }

        public bool? WrapText
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return wrapText;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                wrapText = value;
            }
        }

        public bool? FitText
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return fitText;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                fitText = value;
            }
        }

        public MultipleBordersData Borders
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return borders;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                borders = value;
            }
        }

        public ShadingData? Shading
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return shading;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                shading = value;
            }
        }

        public TableCellTextDirection? TextDirection
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return textDirection;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                textDirection = value;
            }
        }

        protected override FlyweightFactory<TableCellFormatData> FactoryCore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override TableCellFormatData Clone()
        {
            TableCellFormatData clone = (TableCellFormatData)MemberwiseClone();
            MultipleBordersData multipleBordersData = borders;
            clone.borders = ((multipleBordersData != null) ? multipleBordersData.FreeAndClone() : null);
            return clone;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            long hash = 0L;
            if (StyleCore != null)
            {
                int safeHashCode = GetSafeHashCode(StyleCore.Identifier);
                // The style's hash appears twice, shifted by 26 and by 14. After the final int
                // cast only its low 6 and low 18 bits survive in those positions.
                hash = ((long)safeHashCode << 26) | ((long)safeHashCode << 14);
            }
            if (preferredWidth != null)
            {
                hash |= (long)preferredWidth.Value.GetHashCode();
            }
            if (padding != null)
            {
                // Sides are truncated to integers, and Left starts at bit 17. Top contributes only
                // its lowest bit, at bit 31, once the result is cut to int: Top 5 sets bit 31 and
                // Top 4 sets nothing. Right and Bottom are ORed in unshifted.
                hash |= (long)((int)padding.Value.Left << 17) | ((long)padding.Value.Top << 31);
                hash |= (long)padding.Value.Right;
                hash |= (long)padding.Value.Bottom;
            }
            if (verticalAlignment != null)
            {
                hash |= (long)verticalAlignment.Value;
            }
            // wrapText false sets bit 31 through the sign-extended int.MinValue, and fitText true
            // sets bit 30 (2^30). The opposite and unset states add nothing.
            if (wrapText == false)
            {
                hash |= (long)int.MinValue;
            }
            if (fitText == true)
            {
                hash |= 1073741824L;
            }
            if (borders != null)
            {
                hash |= (long)borders.GetHashCode();
            }
            if (shading != null)
            {
                // Shading adds the hash of its effective color, pattern first and then background,
                // shifted left 12 as an int.
                hash |= (long)((shading.GetValueOrDefault().Color?.GetHashCode() ?? 0) << 12);
            }
            return (int)hash;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int GetSafeHashCode(object obj)
        {
            if (obj == null)
            {
                return 0;
            }
            return obj.GetHashCode();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(TableCellFormatData item)
        {
            if (item == null)
            {
                return false;
            }
            return StyleCore == item.StyleCore && preferredWidth == item.preferredWidth && padding == item.padding && verticalAlignment == item.verticalAlignment && wrapText == item.wrapText && fitText == item.fitText && shading == item.shading && textDirection == item.textDirection && Equals(borders, item.borders);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool StructurallyEquals(TableCellFormatData item)
        {
            if (item == null)
            {
                return false;
            }
            if (preferredWidth == item.preferredWidth && padding == item.padding && verticalAlignment == item.verticalAlignment && wrapText == item.wrapText && fitText == item.fitText && shading == item.shading && textDirection == item.textDirection)
            {
                return object.Equals(borders, item.borders);
            }
            return false;
        }
    }
}
