/*
 * Flags for the horizontal and vertical axes, where Both is their union, 1 | 2 = 3.
 */
namespace RalsaLin.Office.DrawingML
{
	using System;
	using System.Reflection;
	using Xml;
	
	[Obfuscation]
	[Flags]
    enum PositionOptions
    {
		[XEnum("none")]
		None = 0,
		[XEnum("x")]
		Horizontal = 1,
		[XEnum("y")]
		Vertical = 2,
		[XEnum("xy")]
		Both = Horizontal | Vertical
	}
}
