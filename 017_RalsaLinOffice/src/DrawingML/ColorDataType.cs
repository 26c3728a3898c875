namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies color data types.
	/// </summary>
	[Obfuscation]
	enum ColorDataType
	{
		/// <summary>
		/// Specifies that color <see cref="ColorData.RgbPercent"/> data are used.
		/// </summary>
		[XEnum("scrgbClr")]
		RgbPercent,
		/// <summary>
		/// Specifies that color <see cref="ColorData.RgbHex"/> data are used.
		/// </summary>
		[XEnum("srgbClr")]
		RgbHex,
		/// <summary>
		/// Specifies that color <see cref="ColorData.Hsl"/> data are used.
		/// </summary>
		[XEnum("hslClr")]
		Hsl,
		/// <summary>
		/// Specifies that color <see cref="ColorData.System"/> data are used.
		/// </summary>
		[XEnum("sysClr")]
		System,
		/// <summary>
		/// Specifies that color <see cref="ColorData.Scheme"/> data are used.
		/// </summary>
		[XEnum("schemeClr")]
		Scheme,
		/// <summary>
		/// Specifies that color <see cref="ColorData.Preset"/> data are used.
		/// </summary>
		[XEnum("prstClr")]
		Preset
	}
}
