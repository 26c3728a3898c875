namespace External.Jpeg
{
	/// <summary>
	/// Represents dither mode.
	/// </summary>
	internal enum DitherMode
	{
		/// <summary>
		/// No dithering. Default value.
		/// </summary>
		None,

		/// <summary>
		/// Ordered dither mode.
		/// </summary>
		Ordered,

		/// <summary>
		/// Floyd-Steinberg dither mode. Recommended.
		/// </summary>
		FloydSteinberg
	} // DitherMode
}
