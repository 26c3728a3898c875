using System;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Rectangle where all values are relative (between 0 and 1) percentages scaled to 100,000.
	/// </summary>
	internal struct RelativeRectangle : IEquatable<RelativeRectangle>
	{
		#region Public fields

		/// <summary>
		/// All four edges are zero.
		/// </summary>
		public static readonly RelativeRectangle Default = default(RelativeRectangle);

		#endregion

		#region Construction

		/// <summary>
		/// Create a relative rectangle based on the four specified values
		/// </summary>
		/// <param name="left">The start of left edge.</param>
		/// <param name="right">The end of right edge.</param>
		/// <param name="top">The start of top edge.</param>
		/// <param name="bottom">The end of bottom edge.</param>
		public RelativeRectangle(double left, double right, double top, double bottom)
		{
			Left = left;
			Right = right;
			Top = top;
			Bottom = bottom;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Start of left edge.
		/// </summary>
		public double Left { get; }

		/// <summary>
		/// End of right edge.
		/// </summary>
		public double Right { get; }

		/// <summary>
		/// Start of top edge.
		/// </summary>
		public double Top { get; }

		/// <summary>
		/// End of the bottom edge.
		/// </summary>
		public double Bottom { get; }

		#endregion

		#region Public methods

		/// <inheritdoc/>
		public bool Equals(RelativeRectangle other)
			=> RuntimeHelper.EqualsApprox(this.Left, other.Left) &&
			   RuntimeHelper.EqualsApprox(this.Right, other.Right) &&
			   RuntimeHelper.EqualsApprox(this.Top, other.Top) &&
			   RuntimeHelper.EqualsApprox(this.Bottom, other.Bottom);

		/// <inheritdoc/>
		public override bool Equals(object obj)
		{
			// A boxed value of another type, or null, is never equal.
			if (!(obj is RelativeRectangle))
				return false;

			return this.Equals((RelativeRectangle)obj);
		}

		/// <inheritdoc/>
		public override int GetHashCode()
			=> HashCode.Combine(Left.GetHashCode(), Right.GetHashCode(), Top.GetHashCode(), Bottom.GetHashCode());

		/// <summary>
		/// Two decimals only, so rectangles that print alike may still differ.
		/// </summary>
		public override string ToString()
			=> $"Left = {Left:F2}, Right = {Right:F2}, Top = {Top:F2}, Bottom = {Bottom:F2}";
		#endregion

		#region Public operators

		/// <inheritdoc/>
		public static bool operator ==(RelativeRectangle first, RelativeRectangle second)
			=> first.Equals(second);

		/// <inheritdoc/>
		public static bool operator !=(RelativeRectangle first, RelativeRectangle second)
			=> !(first == second);

		#endregion
	}
}
