/*
 * Distinguishes two handle kinds, XY (value 0) and Polar (value 1), neither of which carries an
 * XEnum token.
 */
using RalsaLin.Xml;

namespace RalsaLin.DrawingML
{
	enum AdjustHandleType
	{
		XY,
		Polar
	}
}
