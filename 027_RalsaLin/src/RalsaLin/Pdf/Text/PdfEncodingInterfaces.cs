/*
 * Two encoding contracts with the same members but separate types, so neither can stand in for the
 * other. GetMaxByteCount or GetByteCount sizes the buffer that GetBytes fills starting at
 * byteIndex.
 */
namespace RalsaLin.Pdf.Text {
    internal interface IPdfEncoding {
        int GetMaxByteCount(int charCount);
        int GetByteCount(string s);
        int GetBytes(string s, byte[] bytes, int byteIndex);
        string GetString(byte[] bytes, int index, int count);
    }

    internal interface IPdfTrustedEncoding {
        int GetMaxByteCount(int charCount);
        int GetByteCount(string s);
        int GetBytes(string s, byte[] bytes, int byteIndex);
        string GetString(byte[] bytes, int index, int count);
    }
}
