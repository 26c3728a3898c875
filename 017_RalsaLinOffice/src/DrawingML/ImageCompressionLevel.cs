namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies the compression level of a picture.
	/// </summary>
	[Obfuscation]
	enum ImageCompressionLevel
	{
		/// <summary>
		/// No compression was used to store this picture in the document.
		/// </summary>
		[XEnum("none")]
		None,
		/// <summary>
		/// Picture is optimized for both file used and maintaining picture quality.
		/// </summary>
		[XEnum("email")]
		Email,
		/// <summary>
		/// Picture is optimized by matching approximate resolution of document.
		/// </summary>
		[XEnum("hqprint")]
		HighQualityPrint,
		/// <summary>
		/// Picture is optimized by reducing picture quality to approximate printed quality of document.
		/// </summary>
		[XEnum("print")]
		Print,
		/// <summary>
		/// Picture is optimized by matching approximate resolution of document.
		/// </summary>
		[XEnum("screen")]
		Screen
	}
}
