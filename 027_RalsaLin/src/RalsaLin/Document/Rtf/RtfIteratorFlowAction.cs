/*
 * Tells a caller's loop whether to stop, continue or return.
 */
namespace RalsaLin.Document.Rtf
{
	internal enum RtfIteratorFlowAction
	{
		Break,
		Continue,
		Return,
	}
}
