namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies text caps types.
	/// </summary>
	[Obfuscation]
	enum TextFormatCapsType
	{
		/// <summary>
		/// Specifies that text is displayed normally.
		/// </summary>
		[XEnum("none")]
		None = 0,
		/// <summary>
		/// Specifies that lower case letters are displayed as capitals.
		/// </summary>
		[XEnum("small")]
		Small,
		/// <summary>
		/// Specifies that text should be displayed as capitals.
		/// </summary>
		[XEnum("all")]
		All
	}
}
