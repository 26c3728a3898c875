namespace RalsaLin.Office.DrawingML
{
	using System;
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies text strikethrough types.
	/// </summary>
	[Obfuscation]
	enum TextFormatStrikethroughType
	{
		/// <summary>
		/// Specifies that text shouldn't have a horizontal line through the center.
		/// </summary>
		[XEnum("noStrike")]
		None = 0,
		/// <summary>
		/// Specifies that text should have a horizontal line through the center.
		/// </summary>
		[XEnum("sngStrike")]
		Single,
		/// <summary>
		/// Specifies that text should have a double horizontal line through the center.
		/// </summary>
		[XEnum("dblStrike")]
		Double
	}
}
