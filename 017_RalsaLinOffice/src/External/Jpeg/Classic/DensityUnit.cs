namespace External.Jpeg.Classic
{
	/// <summary>
	/// Represents density unit in image files
	/// </summary>
	internal enum DensityUnit
	{
		/// <summary>
		/// Unknown
		/// </summary>
		Unknown,

		/// <summary>
		/// Dots/inch
		/// </summary>
		DotsInch,

		/// <summary>
		/// Dots/cm
		/// </summary>
		DotsCm
	} // DensityUnit
}
