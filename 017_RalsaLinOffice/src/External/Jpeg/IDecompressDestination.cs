using System.IO;
using External.Jpeg.Classic;

namespace External.Jpeg
{
	/// <summary>
	/// Represents a class, where decompressed image will be placed.
	/// </summary>
	internal interface IDecompressDestination
	{
		/// <summary>
		/// Gets output stream.
		/// </summary>
		Stream Output { get; }

		/// <summary>
		/// Initializes instance.
		/// </summary>
		/// <param name="parameters">Image parameters.</param>
		void SetImageAttributes(LoadedImageAttributes parameters);

		/// <summary>
		/// Begins to write image data.
		/// </summary>
		void BeginWrite();

		/// <summary>
		/// Processes one row of image.
		/// </summary>
		/// <param name="row">One row of image.</param>
		void ProcessPixelsRow(byte[] row);
		
		/// <summary>
		/// Ends writing of image.
		/// </summary>
		void EndWrite();
	} // IDecompressDestination
}
