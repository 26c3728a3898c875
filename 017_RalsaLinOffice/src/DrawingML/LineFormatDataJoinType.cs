namespace RalsaLin.Office.DrawingML
{
	/// <summary>
	/// Specifies line join types.
	/// </summary>
	enum LineFormatDataJoinType
	{
		/// <summary>
		/// Specifies that line segments are joined by a round corner.
		/// </summary>
		Round = 0,
		/// <summary>
		/// Specifies that the line segments are joined by a flat corner.
		/// </summary>
		Bevel,
		/// <summary>
		/// Specifies that the line segments are joined by a point corner.
		/// </summary>
		Miter
	}
}
