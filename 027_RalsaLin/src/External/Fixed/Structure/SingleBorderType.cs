using System.Timers;

namespace External.Fixed.Structure
{
	/// <summary>
	/// Simplified type of single border
	/// </summary>
	public enum SingleBorderType
	{
		/// <summary>
		/// Left border line
		/// </summary>
		Left,

		/// <summary>
		/// Top border line
		/// </summary>
		Top,

		/// <summary>
		/// Right border line
		/// </summary>
		Right,

		/// <summary>
		/// Bottom border line
		/// </summary>
		Bottom,

		/// <summary>
		/// Horizontal inside border line
		/// </summary>
		InsideHorizontal,

		/// <summary>
		/// Vertical inside border line
		/// </summary>
		InsideVertical,

		/// <summary>
		/// Diagonal border for across cells down
		/// </summary>
		DiagonalDown,

		/// <summary>
		/// Diagonal border for across cells up
		/// </summary>
		DiagonalUp,
		Horizontal = InsideHorizontal,
		Vertical = InsideVertical,
	} // SingleBorderType
}
