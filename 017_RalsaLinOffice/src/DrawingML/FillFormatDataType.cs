namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies fill format data types.
	/// </summary>
	[Obfuscation]
	enum FillFormatDataType
	{
		/// <summary>
		/// Specifies that fill format <see cref="FillFormatData.None"/> data are used.
		/// </summary>
		[XEnum("noFill")]
		None,
		/// <summary>
		/// Specifies that fill format <see cref="FillFormatData.Solid"/> data are used.
		/// </summary>
		[XEnum("solidFill")]
		Solid,
		/// <summary>
		/// Specifies that fill format <see cref="FillFormatData.Gradient"/> data are used.
		/// </summary>
		[XEnum("gradFill")]
		Gradient,
		/// <summary>
		/// Specifies that fill format <see cref="FillFormatData.Picture"/> data are used.
		/// </summary>
		[XEnum("blipFill")]
		Picture,
		/// <summary>
		/// Specifies that fill format <see cref="FillFormatData.Pattern"/> data are used.
		/// </summary>
		[XEnum("pattFill")]
		Pattern,
		/// <summary>
		/// Specifies that fill format <see cref="FillFormatData.Group"/> data are used.
		/// </summary>
		[XEnum("grpFill")]
		Group
	}
}
