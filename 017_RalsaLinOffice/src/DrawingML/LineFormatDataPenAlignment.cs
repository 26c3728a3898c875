namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies line pen alignment types.
	/// </summary>
	[Obfuscation]
	enum LineFormatDataPenAlignment
	{
		/// <summary>
		/// Specifies that line width is specified by applying a stroke centered at the path stroked.
		/// </summary>
		[XEnum("ctr")]
		Center,
		/// <summary>
		/// Specifies that line width is specified by applying a stroke along the inside of the path stroked.
		/// </summary>
		[XEnum("in")]
		Inset
	}
}
