/*
 * Binary content data paired with its content type string.
 */
namespace RalsaLin.Office.DrawingML
{
	interface IContent
	{
		string ContentType { get; }

		byte[] Data { get; }
	}
}
