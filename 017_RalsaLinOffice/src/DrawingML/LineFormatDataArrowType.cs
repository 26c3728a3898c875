namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies line format arrow types.
	/// </summary>
	[Obfuscation]
	enum LineFormatDataArrowType
	{
		/// <summary>
		/// Specifies that no arrow is displayed.
		/// </summary>
		[XEnum("none")]
		NoArrow = 0,
		/// <summary>
		/// Specifies that triangle arrow is displayed.
		/// </summary>
		[XEnum("triangle")]
		Arrow,
		/// <summary>
		/// Specifies that open end arrow is displayed.
		/// </summary>
		[XEnum("arrow")]
		OpenArrow,
		/// <summary>
		/// Specifies that stealth arrow is displayed.
		/// </summary>
		[XEnum("stealth")]
		StealthArrow,
		/// <summary>
		/// Specifies that diamond ended arrow is displayed.
		/// </summary>
		[XEnum("diamond")]
		DiamondArrow,
		/// <summary>
		/// Specifies that oval ended arrow is displayed.
		/// </summary>
		[XEnum("oval")]
		OvalArrow
	}
}
