using System;

using System.IO;

namespace External.Fixed.Content
{
	/// <summary>
	/// Type of drawing content
	/// </summary>
	internal enum DrawingType
	{
		/// <summary>
		/// Page start - end mark
		/// </summary>
		Page,

		/// <summary>
		/// Marked content start - end mark
		/// </summary>
		Marked,

		/// <summary>
		/// Text drawing operator
		/// </summary>
		Text,

		/// <summary>
		/// Path drawing operator
		/// </summary>
		Path,

		/// <summary>
		/// Image drawing operator
		/// </summary>
		Image
	} // DrawingType
}
