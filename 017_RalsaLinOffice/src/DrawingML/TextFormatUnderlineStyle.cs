namespace RalsaLin.Office.DrawingML
{
	using System;
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies text format underlining style.
	/// </summary>
	[Obfuscation]
	enum TextFormatUnderlineStyle
	{
		/// <summary>
		/// Specifies that text isn't underlined.
		/// </summary>
		[XEnum("none")]
		None = 0,
		/// <summary>
		/// Specifies that text is underlined.
		/// </summary>
		[XEnum("sng")]
		Single,
		/// <summary>
		/// Specifies that double line is used for underlining.
		/// </summary>
		[XEnum("dbl")]
		Double,
		/// <summary>
		/// Specifies that the bold single line is used for underlining.
		/// </summary>
		[XEnum("heavy")]
		Heavy,
		/// <summary>
		/// Specifies that the single dotted line is used for underlining.
		/// </summary>
		[XEnum("dotted")]
		Dotted,
		/// <summary>
		/// Specifies that bold single dotted line is used for underlining.
		/// </summary>
		[XEnum("dottedHeavy")]
		DottedHeavy,
		/// <summary>
		/// Specifies that the dashed line is used for underlining.
		/// </summary>
		[XEnum("dash")]
		Dash,
		/// <summary>
		/// Specifies that the bold dashed line is used for underlining.
		/// </summary>
		[XEnum("dashHeavy")]
		DashHeavy,
		/// <summary>
		/// Specifies that large dashes are used for underlining.
		/// </summary>
		[XEnum("dashLong")]
		DashLong,
		/// <summary>
		/// Specifies that large bold dashes are used for underlining.
		/// </summary>
		[XEnum("dashLongHeavy")]
		DashLongHeavy,
		/// <summary>
		/// Specifies that alternating dots and dashes are used for underlining.
		/// </summary>
		[XEnum("dotDash")]
		DotDash,
		/// <summary>
		/// Specifies that alternating bold dots and dashes are used for underlining.
		/// </summary>
		[XEnum("dotDashHeavy")]
		DotDashHeavy,
		/// <summary>
		/// Specifies that alternating dot-dot-dashes are used for underlining.
		/// </summary>
		[XEnum("dotDotDash")]
		DotDotDash,
		/// <summary>
		/// Specifies that alternating bold dot-dot-dashes are used for underlining.
		/// </summary>
		[XEnum("dotDotDashHeavy")]
		DotDotDashHeavy,
		/// <summary>
		/// Specifies a single wavy line that is used under the text.
		/// </summary>
		[XEnum("wavy")]
		Wavy,
		/// <summary>
		/// Specifies a single wavy bold line that is used under the text.
		/// </summary>
		[XEnum("wavyHeavy")]
		WavyHeavy,
		/// <summary>
		/// Specifies a double wavy line that is used under the text.
		/// </summary>
		[XEnum("wavyDbl")]
		WavyDouble,
		/// <summary>
		/// Specifies that only words are underlined and not spaces between words.
		/// </summary>
		[XEnum("words")]
		Words
	}
}
