namespace External.Jpeg
{
	/// <summary>
	/// Represents colorspace of image.
	/// </summary>
	internal enum Colorspace
	{
		/// <summary>
		/// Unknown colorspace. Default value.
		/// </summary>
		Unknown = 0,

		/// <summary>
		/// Grayscale colorspace.
		/// </summary>
		Grayscale = 1,

		/// <summary>
		/// RGB colorspace.
		/// </summary>
		RGB = 2,

		/// <summary>
		/// YCbCr colorspace.
		/// </summary>
		YCbCr = 3,
		
		/// <summary>
		/// CMYK colorspace.
		/// </summary>
		CMYK = 4,

		/// <summary>
		/// YCCK colorspace.
		/// </summary>
		YCCK = 5,
	} // Colorspace
}
