/*
 * Maps nine position tokens to alignment members: the one- and two-letter tokens plus "ctr", which
 * gives Center at value 0.
 */
using RalsaLin.Xml;

namespace RalsaLin.DrawingML
{
	[System.Reflection.Obfuscation]
	enum Alignment
	{
		[XEnum("ctr")]
		Center,

		[XEnum("t")]
		Top,

		[XEnum("b")]
		Bottom,

		[XEnum("l")]
		Left,

		[XEnum("r")]
		Right,

		[XEnum("tl")]
		TopLeft,

		[XEnum("tr")]
		TopRight,

		[XEnum("bl")]
		BottomLeft,

		[XEnum("br")]
		BottomRight
	}
}
