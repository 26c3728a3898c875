namespace RalsaLin.Office.DrawingML
{
	using System;
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies line compound types.
	/// </summary>
	[Obfuscation]
	enum LineFormatDataCompoundType
	{
		/// <summary>
		/// Specifies single line compound type.
		/// </summary>
		[XEnum("sng")]
		Single,
		/// <summary>
		/// Specifies double line compound type.
		/// </summary>
		[XEnum("dbl")]
		Double,
		/// <summary>
		/// Specifies thick-thin line compound type.
		/// </summary>
		[XEnum("thickThin")]
		ThickThin,
		/// <summary>
		/// Specifies thin-thick line compound type.
		/// </summary>
		[XEnum("thinThick")]
		ThinThick,
		/// <summary>
		/// Specifies triple line compound type.
		/// </summary>
		[XEnum("tri")]
		Triple
	}
}
