using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using RalsaLin.PDF.Core;

namespace RalsaLin.PDF.TextEngine
{
    // The converter's entry point: the RTF reader fills the script,
    // whose paragraphs are set in lines on A4 pages and written by PdfDocument, a text record a piece.
    public partial class RtfPdfConverter
    {
        const int PageWidth = 595, PageHeight = 842, Margin = 56;   // A4, in points

        /// <summary>Converts an RTF file to a PDF file; false when the RTF cannot be read or holds no page.</summary>
        public bool RtfToPdf(string RtfFile, string PdfFile)
        {
            var reader = new RtfReader();
            if (!reader.TerInsertRtfFile(RtfFile, 0, 0, false)) return false;
            var pdf = new PdfDocument();
            pdf.PdcStartDoc(PdfFile);
            pdf.PdcStartPage(PageWidth, PageHeight);
            int y = Margin;
            foreach (var para in reader.lines)
            {
                int height = 12;
                foreach (int id in para.font) height = Math.Max(height, reader.fonts[id].TwipsSize / 20);
                int LineHeight = height * 6 / 5;
                var line = new List<(int x, int font, string text)>();
                int x = Margin;
                for (int p = 0; p < para.text.Count; p++)
                {
                    int font = SelectFont(pdf, reader.fonts[para.font[p]]);
                    foreach (string word in SplitWords(para.text[p]))
                    {
                        int width = TextWidth(pdf, word);
                        if (x + width > PageWidth - Margin && line.Count > 0)
                        {
                            y = WriteLine(pdf, line, y, LineHeight);
                            x = Margin;
                            if (word.Trim().Length == 0) continue;
                        }
                        line.Add((x, font, word));
                        x += width;
                    }
                }
                y = WriteLine(pdf, line, y, LineHeight);
            }
            pdf.PdcEndPage();
            return pdf.PdcEndDoc();
        }

        // Words with the spaces that follow them.
        static IEnumerable<string> SplitWords(string text)
        {
            int start = 0;
            for (int i = 1; i <= text.Length; i++)
                if (i == text.Length || text[i] != ' ' && text[i - 1] == ' ') { yield return text.Substring(start, i - start); start = i; }
        }

        static int SelectFont(PdfDocument pdf, StrFont f)
        {
            var lf = new ConverterBase.LOGFONT { lfFaceName = f.TypeFace, lfHeight = -f.TwipsSize / 20, lfWeight = (f.style & (int)FontStyle.Bold) != 0 ? 700 : 400, lfItalic = (byte)((f.style & (int)FontStyle.Italic) != 0 ? 1 : 0) };
            return pdf.ExtFontId = pdf.AddToFontTable(f.TypeFace, lf, true, -1);
        }

        static int TextWidth(PdfDocument pdf, string text)
        {
            var chars = new ushort[text.Length];
            for (int i = 0; i < text.Length; i++) chars[i] = text[i];
            pdf.GetTextExtentPoint(chars, chars.Length, out ConverterBase.SIZE size);
            return size.cx;
        }

        // Writes one line of pieces below y (a new page when it does not fit); returns the line's bottom.
        static int WriteLine(PdfDocument pdf, List<(int x, int font, string text)> line, int y, int LineHeight)
        {
            if (y + LineHeight > PageHeight - Margin)
            {
                pdf.PdcEndPage();
                pdf.PdcStartPage(PageWidth, PageHeight);
                y = Margin;
            }
            foreach (var (x, font, text) in line)
            {
                pdf.ExtFontId = font;
                // An EMR_EXTTEXTOUTW record (after its 8-byte header): the reference point, then the text.
                int size = Marshal.SizeOf(typeof(PdfContext.StrExtTextOut));
                var rec = new PdfContext.StrExtTextOut { RefPointX = x, RefPointY = y + LineHeight * 5 / 6, nChars = (uint)text.Length, offString = (uint)(8 + size) };
                IntPtr data = Marshal.AllocHGlobal(size + 2 * text.Length);
                try
                {
                    Marshal.StructureToPtr(rec, data, false);
                    Marshal.Copy(text.ToCharArray(), 0, pdf.IntPtrOffset(data, size), text.Length);
                    pdf.DoExtTextOut(EmfPlusRecordType.EmfExtTextOutW, size + 2 * text.Length, data);
                }
                finally { Marshal.FreeHGlobal(data); }
            }
            line.Clear();
            return y + LineHeight;
        }
    }
}
