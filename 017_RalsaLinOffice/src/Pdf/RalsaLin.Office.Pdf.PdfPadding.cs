/*
 * Holds four padding distances in left, bottom, right, top order and maps them to and from a
 * four-number PdfArray. Equality and hashing both go through PdfDoubleComparer, so values it
 * treats as equal also hash alike.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf;
internal struct PdfPadding : IEquatable<PdfPadding>
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal double left;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal double bottom;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal double right;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal double top;

	public double Left => left;

	public double Bottom => bottom;

	public double Right => right;

	public double Top => top;

	public PdfPadding(double left, double bottom, double right, double top)
	{
		this.left = left;
		this.bottom = bottom;
		this.right = right;
		this.top = top;
	}

	/// <summary>
	/// A null array reads as zero padding; otherwise elements 0 to 3 become left, bottom, right and
	/// top.
	/// </summary>
	internal static PdfPadding FromArray(PdfArray? array)
	{
		if (array == null)
		{
			return default(PdfPadding);
		}
		return new PdfPadding(array.GetValue<PdfNumber>(0, PdfRectangle.ItemInfo).Value, array.GetValue<PdfNumber>(1, PdfRectangle.ItemInfo).Value, array.GetValue<PdfNumber>(2, PdfRectangle.ItemInfo).Value, array.GetValue<PdfNumber>(3, PdfRectangle.ItemInfo).Value);
	}

	/// <summary>
	/// All-zero padding gives null, which FromArray turns back into default padding; any nonzero
	/// side writes all four numbers.
	/// </summary>
	internal PdfArray? ToArray()
	{
		if (PdfDoubleComparer.Default.Equals(left, 0.0) && PdfDoubleComparer.Default.Equals(bottom, 0.0) && PdfDoubleComparer.Default.Equals(right, 0.0) && PdfDoubleComparer.Default.Equals(top, 0.0))
		{
			return null;
		}
		PdfArray pdfArray = PdfArray.Create(4);
		pdfArray.InsertValue(0, PdfRectangle.ItemInfo, PdfNumber.Create(left));
		pdfArray.InsertValue(1, PdfRectangle.ItemInfo, PdfNumber.Create(bottom));
		pdfArray.InsertValue(2, PdfRectangle.ItemInfo, PdfNumber.Create(right));
		pdfArray.InsertValue(3, PdfRectangle.ItemInfo, PdfNumber.Create(top));
		return pdfArray;
	}

	/// <summary>
	/// Flips the sign of every side, so (1, 2, 3, 4) becomes (-1, -2, -3, -4).
	/// </summary>
	internal PdfPadding Negate()
	{
		return new PdfPadding(-left, -bottom, -right, -top);
	}

	public override string ToString()
	{
		return Messages.Format("Left = {0}, Bottom = {1}, Right = {2}, Top = {3}", left, bottom, right, top);
	}

	public bool Equals(PdfPadding other)
	{
		if (PdfDoubleComparer.Default.Equals(left, other.left) && PdfDoubleComparer.Default.Equals(bottom, other.bottom) && PdfDoubleComparer.Default.Equals(right, other.right))
		{
			return PdfDoubleComparer.Default.Equals(top, other.top);
		}
		return false;
	}

	public override bool Equals(object? obj)
	{
		if (!(obj is PdfPadding other))
		{
			return false;
		}
		return Equals(other);
	}

	/// <summary>
	/// Hashes each side with the same comparer Equals uses, so equal paddings hash alike.
	/// </summary>
	public override int GetHashCode()
	{
		return HashCode.Combine(PdfDoubleComparer.Default.GetHashCode(left), PdfDoubleComparer.Default.GetHashCode(bottom), PdfDoubleComparer.Default.GetHashCode(right), PdfDoubleComparer.Default.GetHashCode(top));
	}

	public static bool operator ==(PdfPadding first, PdfPadding second)
	{
		return first.Equals(second);
	}

	public static bool operator !=(PdfPadding first, PdfPadding second)
	{
		return !(first == second);
	}
}
