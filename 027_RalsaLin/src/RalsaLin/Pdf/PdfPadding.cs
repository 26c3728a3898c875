/*
 * Holds four side offsets in left, bottom, right, top order and converts them to and from a
 * four-number PDF array, read and written with PdfRectangle's item info. An all-zero padding is
 * written as no array at all, and a missing array reads back as all zeros, so the two round-trip.
 * Comparisons for that zero test, equality and hashing all go through PdfDoubleComparer, and
 * Negate flips every side.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal struct PdfPadding : IEquatable<PdfPadding>
    {
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal double left;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal double bottom;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal double right;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal double top;

        public PdfPadding( double left, double bottom, double right, double top )
        {
            this.left = left;
            this.bottom = bottom;
            this.right = right;
            this.top = top;
        }

        public double Left { get { return this.left; } }
        public double Bottom { get { return this.bottom; } }
        public double Right { get { return this.right; } }
        public double Top { get { return this.top; } }

        internal static PdfPadding FromArray( PdfArray array )
        {
            // A missing array gives the default, all-zero padding, matching ToArray's null for
            // zero.
            if( array is null )
                return default;

            // Items 0 to 3 map to left, bottom, right and top, the same order ToArray writes.
            return new PdfPadding(
                array.GetValue<PdfNumber>( 0, PdfRectangle.ItemInfo ).Value, array.GetValue<PdfNumber>( 1, PdfRectangle.ItemInfo ).Value,
                array.GetValue<PdfNumber>( 2, PdfRectangle.ItemInfo ).Value, array.GetValue<PdfNumber>( 3, PdfRectangle.ItemInfo ).Value );
        }

        internal PdfArray ToArray()
        {
            // Returns null when every side is zero under PdfDoubleComparer, so callers can omit
            // the entry.
            if( PdfDoubleComparer.Default.Equals( this.left, 0d ) && PdfDoubleComparer.Default.Equals( this.bottom, 0d )
                && PdfDoubleComparer.Default.Equals( this.right, 0d ) && PdfDoubleComparer.Default.Equals( this.top, 0d ) )
                return null;

            var array = PdfArray.Create( 4 );
            array.InsertValue( 0, PdfRectangle.ItemInfo, PdfNumber.Create( this.left ) );
            array.InsertValue( 1, PdfRectangle.ItemInfo, PdfNumber.Create( this.bottom ) );
            array.InsertValue( 2, PdfRectangle.ItemInfo, PdfNumber.Create( this.right ) );
            array.InsertValue( 3, PdfRectangle.ItemInfo, PdfNumber.Create( this.top ) );
            return array;
        }

        internal PdfPadding Negate()
        {
            // Example: (1, 2, 3, 4) becomes (-1, -2, -3, -4).
            return new PdfPadding( -this.left, -this.bottom, -this.right, -this.top );
        }

        public override string ToString()
        {
            return Messages.Format( "Left = {0}, Bottom = {1}, Right = {2}, Top = {3}", this.left, this.bottom, this.right, this.top );
        }

        public bool Equals( PdfPadding other )
        {
            // Each side is compared with PdfDoubleComparer rather than exact double equality.
            return PdfDoubleComparer.Default.Equals( this.left, other.left )
                && PdfDoubleComparer.Default.Equals( this.bottom, other.bottom )
                && PdfDoubleComparer.Default.Equals( this.right, other.right )
                && PdfDoubleComparer.Default.Equals( this.top, other.top );
        }

        public override bool Equals( object obj ) => obj is PdfPadding other && this.Equals( other );

        /// <summary>
        /// Hashes each side with the same PdfDoubleComparer that Equals uses.
        /// </summary>
        public override int GetHashCode() => HashCode.Combine(
            PdfDoubleComparer.Default.GetHashCode( this.left ),
            PdfDoubleComparer.Default.GetHashCode( this.bottom ),
            PdfDoubleComparer.Default.GetHashCode( this.right ),
            PdfDoubleComparer.Default.GetHashCode( this.top ) );

        public static bool operator ==( PdfPadding first, PdfPadding second )
        {
            return first.Equals( second );
        }

        public static bool operator !=( PdfPadding first, PdfPadding second )
        {
            return !(first == second);
        }
    }
}
