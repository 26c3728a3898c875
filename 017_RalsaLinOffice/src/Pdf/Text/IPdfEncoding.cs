/*
 * Describes a PDF text encoding: upper and exact byte counts, encoding into a caller's buffer at
 * an offset, and decoding a byte range.
 */
#pragma warning disable

namespace RalsaLin.Office.Pdf.Text
{
	internal interface IPdfEncoding
	{
		int GetMaxByteCount( int charCount );
		int GetByteCount( string s );
		int GetBytes( string s, byte[] bytes, int byteIndex );
		string GetString( byte[] bytes, int index, int count );
	}
}

#pragma warning restore
