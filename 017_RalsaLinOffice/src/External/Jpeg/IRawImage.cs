namespace External.Jpeg
{
	/// <summary>
	/// Represents a class, from which the image will be taken.
	/// </summary>
	internal interface IRawImage
	{
		/// <summary>
		/// Gets width in pixels.
		/// </summary>
		int Width { get; }

		/// <summary>
		/// Gets height in pixels.
		/// </summary>
		int Height { get; }

		/// <summary>
		/// Gets colorspace.
		/// </summary>
		Colorspace Colorspace { get; }

		/// <summary>
		/// Gets number of components per pixel.
		/// </summary>
		int ComponentsPerPixel { get; }

		/// <summary>
		/// Begins to read.
		/// </summary>
		void BeginRead();

		/// <summary>
		/// Gets one row.
		/// </summary>
		/// <returns>Row returned.</returns>
		byte[] GetPixelRow();

		/// <summary>
		/// Ends reading.
		/// </summary>
		void EndRead();
	} // IRawImage
}
