/*
 * Pairs picture content with its image compression level.
 */
namespace RalsaLin.Office.DrawingML
{
	interface IPictureContent
	{
		ImageCompressionLevel CompressionLevel { get; }

		IContent Content { get; }
	}
}
