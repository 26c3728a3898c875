namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies line dash types.
	/// </summary>
	[Obfuscation]
	enum LineFormatDataDashType
	{
		/// <summary>
		/// Specifies a solid line dash type.
		/// </summary>
		[XEnum("solid")]
		Solid,
		/// <summary>
		/// Specifies a dotted line dash type.
		/// </summary>
		[XEnum("dot")]
		Dot,
		/// <summary>
		/// Specifies a dashed line dash type.
		/// </summary>
		[XEnum("dash")]
		Dash,
		/// <summary>
		/// Specifies a dash-dotted line dash type.
		/// </summary>
		[XEnum("dashDot")]
		DashDot,
		/// <summary>
		/// Specifies a long dashed line dash type.
		/// </summary>
		[XEnum("lgDash")]
		LongDash,
		/// <summary>
		/// Specifies a long dash-dotted line dash type.
		/// </summary>
		[XEnum("lgDashDot")]
		LongDashDot,
		/// <summary>
		/// Specifies a long dash-dot-dotted line dash type.
		/// </summary>
		[XEnum("lgDashDotDot")]
		LongDashDotDot,
		/// <summary>
		/// Specifies a round dotted line dash type.
		/// </summary>
		[XEnum("sysDot")]
		RoundDot,
		/// <summary>
		/// Specifies a square dotted line dash type.
		/// </summary>
		[XEnum("sysDash")]
		SquareDot,
		/// <summary>
		/// Specifies a system dash-dotted line dash type.
		/// </summary>
		[XEnum("sysDashDot")]
		SystemDashDot,
		/// <summary>
		/// Specifies a system dash-dot-dotted line dash type.
		/// </summary>
		[XEnum("sysDashDotDot")]
		SystemDashDotDot,
		/// <summary>
		/// Specifies a custom line dash type.
		/// </summary>
		[XEnum("")]
		Custom
	}
}
