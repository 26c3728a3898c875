/*
 * Guesses a document's format from its first bytes and picks load options to match.
 * ReadWithoutBomAndControlChars takes up to 30 bytes, drops a leading byte-order mark and any
 * whitespace or control bytes, and rewinds the stream. The public methods then compare that prefix
 * with fixed signatures in a set order. Compound files go on to an encryption check, and XML files
 * are told apart by text near their start. The stream must support seeking, since it is set back
 * to position 0 after each look.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace RalsaLin.Document.Internal
{
  internal class FileFormatAnalyzer
  {
    static readonly byte[] UTF8Bom = new byte[] { 0xEF, 0xBB, 0xBF };
    static readonly byte[] UTF16LEBom = new byte[] { 0xFF, 0xFE };
    static readonly byte[] ZipHeader = new byte[] { 0x50, 0x4B, 0x03, 0x04 };
    static readonly byte[] CompoundFileHeader = new byte[] { 0xD0, 0xCF, 0x11, 0xe0, 0xa1, 0xb1, 0x1a, 0xe1 };
    static readonly byte[] PdfHeader = new byte[] { 0x25, 0x50, 0x44, 0x46 };
    static readonly byte[] RtfHeader = new byte[] { 0x7B, 0x5C, 0x72, 0x74, 0x66, 0x31 };
    static readonly byte[] XmlHeader = new byte[] { 0x3C, 0x3F, 0x78, 0x6D, 0x6C };
    static readonly byte[] XmlUTF16LEHeader = new byte[] { 0x3C, 0x00, 0x3F, 0x00, 0x78, 0x00, 0x6D, 0x00, 0x6c, 0x00 };
    static readonly byte[][] HtmlHeaders = new byte[][] { new byte[] { 0x3C, 0x21, 0x64, 0x6F, 0x63, 0x74, 0x79, 0x70 },
      new byte[] { 0x3C, 0x21, 0x44, 0x4f, 0x43, 0x54, 0x59, 0x50 },
      new byte[] { 0x3C, 0x68, 0x74, 0x6D, 0x6c },
      new byte[] { 0x3C, 0x62, 0x6F, 0x64, 0x79 } };
    static readonly byte[][] HtmlUtf16LEHeaders = new byte[][] {
      new byte[] { 0x3C, 0x00, 0x21, 0x00, 0x64, 0x00, 0x6f, 0x00, 0x63, 0x00, 0x74, 0x00, 0x79, 0x00, 0x70, 0x00 },
      new byte[] { 0x3C, 0x00, 0x21, 0x00, 0x44, 0x00, 0x4f, 0x00, 0x43, 0x00, 0x54, 0x00, 0x59, 0x00, 0x50, 0x00 },
      new byte[] { 0x3C, 0x00, 0x68, 0x00, 0x74, 0x00, 0x6d, 0x00, 0x6c, 0x00 },
      new byte[] { 0x3C, 0x00, 0x62, 0x00, 0x6F, 0x00, 0x64, 0x00, 0x79, 0x00 } };

    /// <summary>
    /// Prefix match: true when the header starts with every signature byte; a header shorter than
    /// the signature never matches.
    /// </summary>
    static bool CheckFileSignature(byte[] fileHeader, byte[] signature)
    {
      if (fileHeader.Length < signature.Length)
        return false;

      for (int i = 0; i < signature.Length; i++)
        if (fileHeader[i] != signature[i])
          return false;

      return true;
    }

    /// <summary>
    /// Accepts the same signatures that DetermineLoadOptions recognizes but does not look inside
    /// compound or XML files, so an XML file that DetermineXmlLoadOptions would reject still counts
    /// as valid here.
    /// </summary>
    public static bool IsValidFormat(Stream stream)
    {
      byte[] fileHeader = ReadWithoutBomAndControlChars(stream);
      return CheckFileSignature(fileHeader, ZipHeader) ||
             CheckFileSignature(fileHeader, CompoundFileHeader) ||
             CheckFileSignature(fileHeader, RtfHeader) ||
             CheckFileSignature(fileHeader, PdfHeader) ||
             HtmlHeaders.Any(htmlHeader => CheckFileSignature(fileHeader, htmlHeader)) ||
             HtmlUtf16LEHeaders.Any(htmlHeader => CheckFileSignature(fileHeader, htmlHeader)) ||
             CheckFileSignature(fileHeader, XmlHeader) ||
             CheckFileSignature(fileHeader, XmlUTF16LEHeader);
    }

    /// <summary>
    /// Checks run in order and the first match wins; null means no signature matched.
    /// </summary>
    public static LoadOptions DetermineLoadOptions(Stream stream)
    {
      byte[] fileHeader = ReadWithoutBomAndControlChars(stream);

      if (CheckFileSignature(fileHeader, ZipHeader))
        return LoadOptions.DocxDefault;

      // Returns Docx options when DocxLoadOptions.IsEncrypted reports true for the stream, and Doc
      // options otherwise.
      if (CheckFileSignature(fileHeader, CompoundFileHeader))
        return CompoundFileOptions(stream);

      if (CheckFileSignature(fileHeader, RtfHeader))
        return LoadOptions.RtfDefault;

      if (CheckFileSignature(fileHeader, PdfHeader))
        return LoadOptions.PdfDefault;

      if (HtmlHeaders.Any(htmlHeader => CheckFileSignature(fileHeader, htmlHeader)))
        return LoadOptions.HtmlDefault;

      // Encoding.Unicode is little-endian UTF-16, matching the byte layout of these signatures.
      if (HtmlUtf16LEHeaders.Any(htmlHeader => CheckFileSignature(fileHeader, htmlHeader)))
        return new HtmlLoadOptions { Encoding = Encoding.Unicode };

      if (CheckFileSignature(fileHeader, XmlHeader))
        return DetermineXmlLoadOptions(stream, Encoding.UTF8);

      if (CheckFileSignature(fileHeader, XmlUTF16LEHeader))
        return DetermineXmlLoadOptions(stream, Encoding.Unicode);

      return null;
    }

    /// <summary>
    /// The buffer is always 30 bytes, and if the stream is shorter the unread bytes stay 0. After
    /// an optional BOM, leading bytes up to 32 are removed, so a UTF-16LE file that starts with
    /// spaces loses both bytes of each space. An all-blank file yields an empty header that matches
    /// nothing.
    /// </summary>
    static byte[] ReadWithoutBomAndControlChars(Stream stream)
    {
      byte[] fileHeader = new byte[30];
      stream.Read(fileHeader, 0, 30);

      List<byte> fileHeaderList = new List<byte>(fileHeader);
      if (CheckFileSignature(fileHeader, UTF8Bom))
        fileHeaderList.RemoveRange(0, UTF8Bom.Length);
      else if (CheckFileSignature(fileHeader, UTF16LEBom))
        fileHeaderList.RemoveRange(0, UTF16LEBom.Length);

      // RemoveAt(i--) keeps i at 0, so only the leading run is removed, and the first byte above
      // 32 ends the loop.
      for (int i = 0; i < fileHeaderList.Count; i++)
      {
        if (fileHeaderList[i] > 32)
          break;
        else
          fileHeaderList.RemoveAt(i--);
      }
      stream.Position = 0;
      return fileHeaderList.ToArray();
    }

    static LoadOptions CompoundFileOptions(Stream stream)
    {
      if (DocxLoadOptions.IsEncrypted(stream))
        return LoadOptions.DocxDefault;

      return LoadOptions.DocDefault;
    }

    /// <summary>
    /// Reads up to 150 characters in the given encoding and rewinds; unfilled buffer slots stay
    /// '\0'. "pkg:package" is checked first, so a header containing both markers gives FlatOPC. The
    /// reader is left undisposed, because disposing it would also close the caller's stream.
    /// </summary>
    public static XmlLoadOptions DetermineXmlLoadOptions(Stream stream, Encoding encoding)
    {
      StreamReader sr = new StreamReader(stream, encoding);
      char[] buffer = new char[150];

      sr.Read(buffer, 0, 150);
      string headerString = new string(buffer);
      stream.Position = 0;
      if (headerString.Contains("pkg:package"))
        return new XmlLoadOptions() { XmlType = XmlType.FlatOPC };
      else if (headerString.Contains("wordDocument"))
        return new XmlLoadOptions() { XmlType = XmlType.WordML };
      else
        throw new ArgumentException("Unrecognized XML format. RalsaLin.Document currently supports only Flat OPC XML format (Word XML Document) and WordML Format (Word 2003 XML Document).");
    }
  }
}
