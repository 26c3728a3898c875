namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Specifies line format arrow sizes.
	/// </summary>
	enum LineFormatDataArrowSize
	{
		/// <summary>
		/// Specifies arrow size 1.
		/// </summary>
		Size1 = 0,
		/// <summary>
		/// Specifies arrow size 2.
		/// </summary>
		Size2,
		/// <summary>
		/// Specifies arrow size 3.
		/// </summary>
		Size3,
		/// <summary>
		/// Specifies arrow size 4.
		/// </summary>
		Size4,
		/// <summary>
		/// Specifies arrow size 5.
		/// </summary>
		Size5,
		/// <summary>
		/// Specifies arrow size 6.
		/// </summary>
		Size6,
		/// <summary>
		/// Specifies arrow size 7.
		/// </summary>
		Size7,
		/// <summary>
		/// Specifies arrow size 8.
		/// </summary>
		Size8,
		/// <summary>
		/// Specifies arrow size 9.
		/// </summary>
		Size9,
	}
}
