namespace External.Jbig2
{
	/// <summary>
	/// An image format
	/// </summary>
	internal enum ImageFormat
	{
		/// <summary>
		/// JPEG
		/// </summary>
		JPEG, // 0

		/// <summary>
		/// TIFF
		/// </summary>
		TIFF,
	} // ImageFormat
}
