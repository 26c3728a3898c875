/*
 * Declares the same four encoding members as IPdfEncoding, but as a separate interface that does
 * not derive from it.
 */
#pragma warning disable

namespace RalsaLin.Office.Pdf.Text
{
	internal interface IPdfTrustedEncoding
	{
		int GetMaxByteCount( int charCount );
		int GetByteCount( string s );
		int GetBytes( string s, byte[] bytes, int byteIndex );

		string GetString( byte[] bytes, int index, int count );
	}
}

#pragma warning restore
