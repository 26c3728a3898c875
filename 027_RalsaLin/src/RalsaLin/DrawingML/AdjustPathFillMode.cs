/*
 * Maps path fill tokens such as "lightenLess" to members, and "norm", which maps to Normal (value
 * 0), is the only member flagged IsFallback.
 */
using RalsaLin.Xml;

namespace RalsaLin.DrawingML
{
	[System.Reflection.Obfuscation]
	enum AdjustPathFillMode
	{
		[XEnum("norm", IsFallback = true)]
		Normal,

		[XEnum("none")]
		None,

		[XEnum("lighten")]
		Lighten,

		[XEnum("lightenLess")]
		LightenLess,

		[XEnum("darken")]
		Darken,

		[XEnum("darkenLess")]
		DarkenLess
	}
}
