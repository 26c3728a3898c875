namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies line cap types.
	/// </summary>
	[Obfuscation]
	enum LineFormatDataCapType
	{
		/// <summary>
		/// Specifies line square cap type.
		/// </summary>
		[XEnum("sq")]
		Square,
		/// <summary>
		/// Specifies line round cap type.
		/// </summary>
		[XEnum("rnd")]
		Round,
		/// <summary>
		/// Specifies line flat cap type.
		/// </summary>
		[XEnum("flat")]
		Flat
	}
}
