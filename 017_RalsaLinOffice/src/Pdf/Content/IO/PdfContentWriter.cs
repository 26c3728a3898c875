/*
 * Serializes content-stream operations as PDF operator syntax into an in-memory buffer, then moves
 * the buffered bytes into PdfStream objects through the content provider. Each operator method
 * calls BeforeOperation, writes its operands and then the operator bytes, following the
 * operands-before-operator order of content streams. Inline images are written between BI, ID and
 * EI, and their dictionary is first rewritten to the abbreviated keys, color space names and
 * filter names. BreakStream and Dispose both hand the buffer to
 * PdfContentProviderHelper.CopyDataToContent for the current contentStream. BreakStream then
 * starts a new stream with an empty buffer, so the buffer and contentStream are state these two
 * methods share.
 */
using System;
using System.Collections.Generic;
using System.IO;

using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content.IO {
    /// <summary>
    /// Provides methods for writing a PDF file.
    /// </summary>
    internal sealed class PdfContentWriter : PdfWriter, IPdfBasicContentContext {
        #region Constants

        // Match entries
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfName CSKey = PdfName.Intern("CS");
        /// <summary>
        /// CSKey and FKey are the abbreviated keys that NormalizeInlineImageDictionary looks up
        /// after renaming, to find the color space and filter entries.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfName FKey = PdfName.Intern("F");

        /// <summary>
        /// Maps full image and stream dictionary keys to their inline-image abbreviations, for
        /// example the BitsPerComponent key to BPC. Lookups go from the full key to the short one.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfName> inlineImageEntries = new Dictionary<PdfName, PdfName>() {
            { PdfImage.BitsPerComponentEntryInfo.Key, PdfName.Intern("BPC") },
            { PdfImage.ColorSpaceEntryInfo.Key, CSKey },
            { PdfImage.DecodeEntryInfo.Key, PdfName.Intern("D") },
            { PdfStream.DecodeParmsEntryInfo.Key, PdfName.Intern("DP") },
            { PdfStream.FilterEntryInfo.Key, FKey },
            { PdfImage.HeightEntryInfo.Key, PdfName.Intern("H") },
            { PdfImage.ImageMaskEntryInfo.Key, PdfName.Intern("IM") },
            { PdfImage.InterpolateEntryInfo.Key, PdfName.Intern("I") },
            { PdfImage.WidthEntryInfo.Key, PdfName.Intern("W") },
            { PdfName.Intern("Length"), PdfName.Intern("L") },
        };
        /// <summary>
        /// Maps full device and indexed color space names to their inline-image abbreviations, for
        /// example DeviceRGB to RGB. Names not listed here are written unchanged.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfName> inlineImageColorSpaces = new Dictionary<PdfName, PdfName>() {
            { PdfName.Intern("DeviceGray"), PdfName.Intern("G") },
            { PdfName.Intern("DeviceRGB"), PdfName.Intern("RGB") },
            { PdfName.Intern("DeviceCMYK"), PdfName.Intern("CMYK") },
            { PdfName.Intern("Indexed"), PdfName.Intern("I") },
        };

        #endregion

        #region Fields

        // Settings
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfContentWriterSettings settings;
        // Data
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly IPdfContentProvider contentProvider;
        /// <summary>
        /// Target stream for the current chunk of content. BreakStream replaces it, and Dispose
        /// sends the final chunk into whichever stream is current.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfStream contentStream;

        #endregion

        #region Constructors

        /// <summary>
        /// The base writer writes into baseStream, which acts as the buffer that is later copied
        /// into contentStream.
        /// </summary>
        internal PdfContentWriter(IPdfContentProvider contentProvider, MemoryStream baseStream, PdfContentWriterSettings settings) : base(CreateStreamWriter(baseStream), settings) {
            this.settings = settings;
            this.contentProvider = contentProvider;
            // A self-contained provider has its existing Contents stream filled as the first
            // chunk. Any other provider starts with a new, empty PdfStream.
            this.contentStream = contentProvider.IsSelfContained ? (PdfStream)contentProvider.Contents : PdfStream.Create();
        }

        #endregion

        #region Methods

        private static IByteStreamWriter CreateStreamWriter(Stream stream) {
            return new NonSeekableByteStreamWriter(stream, true);
        }

        #endregion

        #region IPdfBasicContentContext Members

        public PdfStreamLineInfo LineInfo {
            get {
                // Builds a fresh snapshot on each read from the current stream, byte position and
                // line counters, so the value does not follow later writes.
                return new PdfStreamLineInfo(this.contentStream, BaseStream, Position, LineNumber, LinePosition);
            }
        }

        // w
        public void w(double lineWidth) {
            // This three-step pattern is shared by every operator method below: optional line
            // break, operands in operator order, then the operator.
            BeforeOperation();
            WriteNumber(lineWidth);
            WriteOperator(PdfContentOperator.w);
        }
        // J
        public void J(int lineCap) {
            BeforeOperation();
            WriteInt32(lineCap);
            WriteOperator(PdfContentOperator.J);
        }
        // j
        public void j(int lineJoin) {
            BeforeOperation();
            WriteInt32(lineJoin);
            WriteOperator(PdfContentOperator.j);
        }
        // M
        public void M(double miterLimit) {
            BeforeOperation();
            WriteNumber(miterLimit);
            WriteOperator(PdfContentOperator.M);
        }
        // d
        public void d(PdfArray dashArray, double dashPhase) {
            // The dash array goes before the phase, so d(array [3 2], phase 0) is written as "[3
            // 2] 0 d".
            BeforeOperation();
            WriteArray(dashArray);
            WriteNumber(dashPhase);
            WriteOperator(PdfContentOperator.d);
        }
        // ri
        public void ri(PdfName intent) {
            BeforeOperation();
            WriteName(intent);
            WriteOperator(PdfContentOperator.ri);
        }
        // i
        public void i(double flatness) {
            BeforeOperation();
            WriteNumber(flatness);
            WriteOperator(PdfContentOperator.i);
        }
        // gs
        public void gs(PdfName dictName) {
            BeforeOperation();
            WriteName(dictName);
            WriteOperator(PdfContentOperator.gs);
        }

        // q
        public void q() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.q);
        }
        // Q
        public void Q() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.Q);
        }
        // cm
        public void cm(double a, double b, double c, double d, double e, double f) {
            // The six matrix numbers are written in a-to-f order, the same order cm expects on its
            // operand stack.
            BeforeOperation();
            WriteNumber(a);
            WriteNumber(b);
            WriteNumber(c);
            WriteNumber(d);
            WriteNumber(e);
            WriteNumber(f);
            WriteOperator(PdfContentOperator.cm);
        }

        // m
        public void m(double x, double y) {
            BeforeOperation();
            WriteNumber(x);
            WriteNumber(y);
            WriteOperator(PdfContentOperator.m);
        }
        // l
        public void l(double x, double y) {
            BeforeOperation();
            WriteNumber(x);
            WriteNumber(y);
            WriteOperator(PdfContentOperator.l);
        }
        // c
        public void c(double x1, double y1, double x2, double y2, double x3, double y3) {
            BeforeOperation();
            WriteNumber(x1);
            WriteNumber(y1);
            WriteNumber(x2);
            WriteNumber(y2);
            WriteNumber(x3);
            WriteNumber(y3);
            WriteOperator(PdfContentOperator.c);
        }
        // v
        public void v(double x2, double y2, double x3, double y3) {
            // v takes only the second control point and the end point; the first control point is
            // the current point.
            BeforeOperation();
            WriteNumber(x2);
            WriteNumber(y2);
            WriteNumber(x3);
            WriteNumber(y3);
            WriteOperator(PdfContentOperator.v);
        }
        // y
        public void y(double x1, double y1, double x3, double y3) {
            // y takes only the first control point and the end point; the second control point is
            // the end point itself.
            BeforeOperation();
            WriteNumber(x1);
            WriteNumber(y1);
            WriteNumber(x3);
            WriteNumber(y3);
            WriteOperator(PdfContentOperator.y);
        }
        // h
        public void h() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.h);
        }
        // re
        public void re(double x, double y, double width, double height) {
            BeforeOperation();
            WriteNumber(x);
            WriteNumber(y);
            WriteNumber(width);
            WriteNumber(height);
            WriteOperator(PdfContentOperator.re);
        }

        // S
        public void S() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.S);
        }
        // s
        public void s() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.s);
        }
        // f
        public void f() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.f);
        }
        // F
        [Obsolete("Use f instead.")]
        public void F() {
            // Still writes the F operator when called, so existing content that uses F round-trips
            // unchanged.
            BeforeOperation();
            WriteOperator(PdfContentOperator.F);
        }
        // f*
        public void f_star() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.f_star);
        }
        // B
        public void B() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.B);
        }
        // B*
        public void B_star() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.B_star);
        }
        // b
        public void b() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.b);
        }
        // b*
        public void b_star() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.b_star);
        }
        // n
        public void n() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.n);
        }

        // W
        public void W() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.W);
        }
        // W*
        public void W_star() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.W_star);
        }

        // BT
        public void BT() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.BT);
        }
        // ET
        public void ET() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.ET);
        }
        // Tc
        public void Tc(double charSpace) {
            BeforeOperation();
            WriteNumber(charSpace);
            WriteOperator(PdfContentOperator.Tc);
        }
        // Tw
        public void Tw(double wordSpace) {
            BeforeOperation();
            WriteNumber(wordSpace);
            WriteOperator(PdfContentOperator.Tw);
        }
        // Tz
        public void Tz(double scale) {
            BeforeOperation();
            WriteNumber(scale);
            WriteOperator(PdfContentOperator.Tz);
        }
        // TL
        public void TL(double leading) {
            BeforeOperation();
            WriteNumber(leading);
            WriteOperator(PdfContentOperator.TL);
        }
        // Tf
        public void Tf(PdfName font, double size) {
            BeforeOperation();
            WriteName(font);
            WriteNumber(size);
            WriteOperator(PdfContentOperator.Tf);
        }
        // Tr
        public void Tr(int render) {
            BeforeOperation();
            WriteInt32(render);
            WriteOperator(PdfContentOperator.Tr);
        }
        // Ts
        public void Ts(double rise) {
            BeforeOperation();
            WriteNumber(rise);
            WriteOperator(PdfContentOperator.Ts);
        }
        // Td
        public void Td(double tx, double ty) {
            BeforeOperation();
            WriteNumber(tx);
            WriteNumber(ty);
            WriteOperator(PdfContentOperator.Td);
        }
        // TD
        public void TD(double tx, double ty) {
            BeforeOperation();
            WriteNumber(tx);
            WriteNumber(ty);
            WriteOperator(PdfContentOperator.TD);
        }
        // Tm
        public void Tm(double a, double b, double c, double d, double e, double f) {
            BeforeOperation();
            WriteNumber(a);
            WriteNumber(b);
            WriteNumber(c);
            WriteNumber(d);
            WriteNumber(e);
            WriteNumber(f);
            WriteOperator(PdfContentOperator.Tm);
        }
        // T*
        public void T_star() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.T_star);
        }
        // Tj
        public void Tj(PdfString @string) {
            BeforeOperation();
            WriteString(@string);
            WriteOperator(PdfContentOperator.Tj);
        }
        // '
        public void _apos(PdfString @string) {
            BeforeOperation();
            WriteString(@string);
            WriteOperator(PdfContentOperator._apos);
        }
        // "
        public void _quot(double aw, double ac, PdfString @string) {
            // The " operator takes word spacing, then character spacing, then the string, in that
            // order.
            BeforeOperation();
            WriteNumber(aw);
            WriteNumber(ac);
            WriteString(@string);
            WriteOperator(PdfContentOperator._quot);
        }
        // TJ
        public void TJ(PdfArray array) {
            BeforeOperation();
            WriteArray(array);
            WriteOperator(PdfContentOperator.TJ);
        }

        // d0
        public void d0(double wx, double wy) {
            BeforeOperation();
            WriteNumber(wx);
            WriteNumber(wy);
            WriteOperator(PdfContentOperator.d0);
        }
        // d1
        public void d1(double wx, double wy, double llx, double lly, double urx, double ury) {
            BeforeOperation();
            WriteNumber(wx);
            WriteNumber(wy);
            WriteNumber(llx);
            WriteNumber(lly);
            WriteNumber(urx);
            WriteNumber(ury);
            WriteOperator(PdfContentOperator.d1);
        }

        // CS
        public void CS(PdfName name) {
            BeforeOperation();
            WriteName(name);
            WriteOperator(PdfContentOperator.CS);
        }
        // cs
        public void cs(PdfName name) {
            BeforeOperation();
            WriteName(name);
            WriteOperator(PdfContentOperator.cs);
        }
        // SC
        public void SC(System.Collections.Generic.IList<double> c) {
            // c must not be null here, unlike in SCN. An empty list writes the bare operator.
            BeforeOperation();
            for(int i = 0, l = c.Count; i < l; i++)
                WriteNumber(c[i]);
            WriteOperator(PdfContentOperator.SC);
        }
        // SCN
        public void SCN(System.Collections.Generic.IList<double> c, PdfName name) {
            BeforeOperation();
            // Components and pattern name are each optional. With both null only SCN is written,
            // and with both present the numbers come before the name.
            if(c != null) {
                for(int i = 0, l = c.Count; i < l; i++)
                    WriteNumber(c[i]);
            }
            if(name != null)
                WriteName(name);
            WriteOperator(PdfContentOperator.SCN);
        }
        // sc
        public void sc(System.Collections.Generic.IList<double> c) {
            BeforeOperation();
            for(int i = 0, l = c.Count; i < l; i++)
                WriteNumber(c[i]);
            WriteOperator(PdfContentOperator.sc);
        }
        // scn
        public void scn(System.Collections.Generic.IList<double> c, PdfName name) {
            BeforeOperation();
            // Same optional handling as SCN, but for the nonstroking color.
            if(c != null) {
                for(int i = 0, l = c.Count; i < l; i++)
                    WriteNumber(c[i]);
            }
            if(name != null)
                WriteName(name);
            WriteOperator(PdfContentOperator.scn);
        }
        // G
        public void G(double gray) {
            BeforeOperation();
            WriteNumber(gray);
            WriteOperator(PdfContentOperator.G);
        }
        // g
        public void g(double gray) {
            BeforeOperation();
            WriteNumber(gray);
            WriteOperator(PdfContentOperator.g);
        }
        // RG
        public void RG(double r, double g, double b) {
            BeforeOperation();
            WriteNumber(r);
            WriteNumber(g);
            WriteNumber(b);
            WriteOperator(PdfContentOperator.RG);
        }
        // rg
        public void rg(double r, double g, double b) {
            BeforeOperation();
            WriteNumber(r);
            WriteNumber(g);
            WriteNumber(b);
            WriteOperator(PdfContentOperator.rg);
        }
        // K
        public void K(double c, double m, double y, double k) {
            BeforeOperation();
            WriteNumber(c);
            WriteNumber(m);
            WriteNumber(y);
            WriteNumber(k);
            WriteOperator(PdfContentOperator.K);
        }
        // k
        public void k(double c, double m, double y, double k) {
            BeforeOperation();
            WriteNumber(c);
            WriteNumber(m);
            WriteNumber(y);
            WriteNumber(k);
            WriteOperator(PdfContentOperator.k);
        }
        // sh
        public void sh(PdfName name) {
            BeforeOperation();
            WriteName(name);
            WriteOperator(PdfContentOperator.sh);
        }

        // BI
        public void InlineImage(PdfStream inlineImageStream) {
            // The stream stays read-only while its data is encoded and written, and is made
            // writable again after EI.
            inlineImageStream.SetShallowReadOnly();

            // This class overrides the hook with an empty body, so the call has no effect here.
            OnContainerObjectWriting(inlineImageStream);

            // Encodes the data before any output is written, so the encoded bytes exist before BI
            // is emitted.
            var imageData = inlineImageStream.Encode();

            BeforeOperation();
            // Writes BI, then the key-value pairs, then ID, with no dictionary delimiters.
            WriteOperator(PdfContentOperator.BI);
            WriteInlineImageDictionary(inlineImageStream.Dictionary);
            WriteOperator(PdfContentOperator.ID);

            // A single whitespace after ID separates the keyword from the raw data. The space
            // after the data keeps EI from running into the last data byte.
            WriteSpace();
            WriteInlineImageData(imageData);
            WriteSpace();
            WriteOperator(PdfContentOperator.EI);

            inlineImageStream.SetNoneReadOnly();
        }
        /// <summary>
        /// Writes the normalized copy entry by entry, never the caller's dictionary.
        /// </summary>
        private void WriteInlineImageDictionary(PdfDictionary inlineImageDictionary) {
            foreach(var entry in NormalizeInlineImageDictionary(inlineImageDictionary)) {
                WriteDictionaryEntry(entry);
            }
        }
        /// <summary>
        /// Builds a new dictionary with abbreviated keys, drops entries that inline images do not
        /// take, and abbreviates color space and filter names. The input dictionary's own entries
        /// are not renamed or removed.
        /// </summary>
        private static PdfDictionary NormalizeInlineImageDictionary(PdfDictionary inlineImageDictionary) {
            var result = PdfDictionary.Create(inlineImageDictionary.Count);
            foreach(var entry in inlineImageDictionary) {
                // NOTE: We need to be careful when changing back since some names might be the same as normal image dictionary entries (for instance W).
                PdfName key, longKey;
                // A key is shortened only when the input does not already hold the short form. For
                // example, with both BitsPerComponent and BPC present, BitsPerComponent keeps its
                // full name, so Add never meets the same key twice.
                if(inlineImageEntries.TryGetValue(entry.Key, out longKey) && !inlineImageDictionary.ContainsKey(longKey))
                    key = longKey;
                else
                    key = entry.Key;

                // Collection values are cloned, so the in-place ReplaceAllDirect calls below edit
                // the clone stored in the result, not the array from the input.
                PdfBasicObject value = entry.Value;
                if(!value.IsValue)
                    value = ((PdfBasicCollection)value).Clone(true);

                result.Add(key, value);
            }

            // NOTE: Remove invalid dictionary entries.
            result.Remove(PdfDictionary.TypeEntryInfo.Key);
            // These removals run after renaming, so they apply to keys with no abbreviation, which
            // keep their full names.
            result.Remove(PdfDictionary.SubtypeEntryInfo.Key);
            result.Remove(PdfStream.DLEntryInfo.Key);

            #region Match color spaces
            PdfBasicObject colorSpace;
            // Only the CS key is checked. A ColorSpace entry that kept its full key because CS
            // already existed is left as it is.
            if(result.TryGetValue(CSKey, out colorSpace)) {
                switch(colorSpace.ObjectType) {
                    case PdfBasicObjectType.Name:
                        PdfName longValue;
                        // For example, DeviceCMYK becomes CMYK. Any other name, such as a resource
                        // name, stays unchanged.
                        if(inlineImageColorSpaces.TryGetValue((PdfName)colorSpace, out longValue))
                            result[CSKey] = longValue;
                        break;
                    // Every name element in the array is matched, so [/Indexed /DeviceRGB 255 …]
                    // becomes [/I /RGB 255 …]. Elements that are not names are returned unchanged.
                    case PdfBasicObjectType.Array:
                        ((PdfArray)colorSpace).ReplaceAllDirect(
                            val => {
                                PdfName longValue2;
                                if(val.ObjectType == PdfBasicObjectType.Name
                                    && inlineImageColorSpaces.TryGetValue((PdfName)val, out longValue2))
                                    return longValue2;
                                return val;
                            },
                            false
                        );
                        break;
                }
            }
            #endregion

            #region Match filters
            PdfBasicObject filter;
            // Filters are handled like color spaces: a single name or each name in an array is
            // abbreviated.
            if(result.TryGetValue(FKey, out filter)) {
                switch(filter.ObjectType) {
                    case PdfBasicObjectType.Name:
                    {
                        // GetEnum returns null for a name that is not a known PdfFilterType. A
                        // known name is replaced by the PdfFilterTypeAbbreviation member with the
                        // same underlying value.
                        var abbr = PdfEnum.GetEnum<Filters.PdfFilterType>((PdfName)filter);
                        if(abbr != null)
                            result[FKey] = PdfEnum.GetName((Filters.PdfFilterTypeAbbreviation)abbr.Value);
                        break;
                    }
                    case PdfBasicObjectType.Array:
                        ((PdfArray)filter).ReplaceAllDirect(
                            val => {
                                if(val.ObjectType == PdfBasicObjectType.Name) {
                                    var abbr = PdfEnum.GetEnum<Filters.PdfFilterType>((PdfName)val);
                                    if(abbr != null)
                                        return PdfEnum.GetName((Filters.PdfFilterTypeAbbreviation)abbr.Value);
                                }
                                return val;
                            },
                            false
                        );
                        break;
                }
            }
            #endregion

            return result;
        }
        /// <summary>
        /// Copies the bytes from Offset up to NextOffset, excluding NextOffset, one byte at a time.
        /// An empty segment writes nothing.
        /// </summary>
        private void WriteInlineImageData(Binary.ByteArraySegment data) {
            for(int offset = data.Offset, nextOffset = data.NextOffset; offset < nextOffset; offset++) {
                WriteByte(data.Array[offset]);
            }
        }

        // Do
        public void Do(PdfName name) {
            BeforeOperation();
            WriteName(name);
            WriteOperator(PdfContentOperator.Do);
        }

        // MP
        public void MP(PdfName tag) {
            BeforeOperation();
            WriteName(tag);
            WriteOperator(PdfContentOperator.MP);
        }
        // DP
        public void DP(PdfName tag, PdfBasicObject properties) {
            BeforeOperation();
            WriteName(tag);
            // properties must be either an inline dictionary or a name. Any other object type
            // fails the name cast.
            if(properties.ObjectType == PdfBasicObjectType.Dictionary)
                WriteDictionary((PdfDictionary)properties);
            else
                WriteName((PdfName)properties);
            WriteOperator(PdfContentOperator.DP);
        }
        // BMC
        public void BMC(PdfName tag) {
            BeforeOperation();
            WriteName(tag);
            WriteOperator(PdfContentOperator.BMC);
        }
        // BDC
        public void BDC(PdfName tag, PdfBasicObject properties) {
            BeforeOperation();
            WriteName(tag);
            // Same rule as DP: an inline property dictionary, otherwise a property list name.
            if(properties.ObjectType == PdfBasicObjectType.Dictionary)
                WriteDictionary((PdfDictionary)properties);
            else
                WriteName((PdfName)properties);
            WriteOperator(PdfContentOperator.BDC);
        }
        // EMC
        public void EMC() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.EMC);
        }

        // BX
        public void BX() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.BX);
        }
        // EX
        public void EX() {
            BeforeOperation();
            WriteOperator(PdfContentOperator.EX);
        }

        /// <summary>
        /// With NewLineOnOperation set, which is the settings default, each operation starts on its
        /// own line unless the writer is already at a line start.
        /// </summary>
        private void BeforeOperation() {
            if(this.settings.NewLineOnOperation)
                this.WriteEndOfLineIfNeeded();
        }

        /// <summary>
        /// A separating space is written first if needed, so the operator never runs into its last
        /// operand.
        /// </summary>
        private void WriteOperator(PdfContentOperator @operator) {
            WriteSpaceIfNeeded();
            // Writes the enum value as bytes, low byte first, until the remaining value is zero.
            // For example, 0x4241 writes 0x41 and then 0x42. Zero or negative values write no
            // bytes.
            for(int number = (int)@operator; number > 0; number >>= 8) {
                var value = (byte)(number & 0xFF);
                WriteByte(value);
            }
        }

        /// <summary>
        /// Writes the operation back as it was read: the operands unchanged, then the operator if
        /// it has one.
        /// </summary>
        public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details) {
            BeforeOperation();
            var operands = operation.Operands;
            for(int i = 0, l = operands.Count; i < l; i++)
                WriteObject(operands[i]);
            // An operator value of -1 marks an operation with no operator, so only its operands
            // are written.
            if(operation.Operator != (PdfContentOperator)(-1))
                WriteOperator(operation.Operator);
        }
        /// <summary>
        /// The operator text is written verbatim as a keyword after its operands, so content the
        /// reader did not recognise is kept.
        /// </summary>
        public void UnknownOperation(string @operator, PdfBasicContentOperandList operands) {
            BeforeOperation();
            for(int i = 0, l = operands.Count; i < l; i++)
                WriteObject(operands[i]);
            WriteKeyword(@operator);
        }

        /// <summary>
        /// Breaks the current content into small chunks to support streamless editing.
        /// </summary>
        public void BreakStream() {
            // Providers that cannot break keep everything in one buffer until Dispose.
            if(this.contentProvider.CanBreak) {
                // The buffer must be copied into the current stream before it is cleared, or that
                // chunk's bytes would be lost.
                PdfContentProviderHelper.CopyDataToContent(this.contentProvider, this.BaseStream, this.contentStream, this.settings.MinCompressionSize);
                this.contentStream = PdfStream.Create();
                // Truncates the MemoryStream and replaces the writer, so the next chunk starts at
                // position zero with fresh writer state.
                this.BaseStream.SetLength(0);
                this.SetWriter(PdfContentWriter.CreateStreamWriter(this.BaseStream));
            }
        }

        /// <summary>
        /// BeforeOperation is not called, so a comment does not force a new line. Only a separating
        /// space is written before it.
        /// </summary>
        public void Comment(string comment) {
            WriteSpaceIfNeeded();
            WriteComment(comment);
        }
        #endregion

        #region IPdfContainerHost Members

        /// <summary>
        /// The inline-image path calls this hook; this writer has nothing to prepare.
        /// </summary>
        protected override void OnContainerObjectWriting(PdfBasicContainer obj) { }

        #endregion

        #region IPdfBasicContentContext Members

        /// <summary>
        /// Handlers are discarded, so subscribing has no effect and the event is never raised by
        /// this class.
        /// </summary>
        event EventHandler<PdfStreamLineInfoRequestedEventArgs> IPdfBasicContentContext.LineInfoRequested {
            add { }
            remove { }
        }

        #endregion

        #region IPdfBasicContentContext Members

        /// <summary>
        /// Handlers are discarded here as well, so this event is never raised.
        /// </summary>
        event EventHandler IPdfBasicContentContext.DisposeRequested {
            add { }
            remove { }
        }

        #endregion

        #region IDisposable Members

        /// <summary>
        /// On the first dispose only, the buffered bytes go into the current stream as the last
        /// chunk and the buffer is released. Later calls skip straight to the base class.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if(!IsDisposed) {
                //** Append last chunk
                PdfContentProviderHelper.CopyDataToContent(this.contentProvider, this.BaseStream, this.contentStream, this.settings.MinCompressionSize);
                BaseStream.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region IPDFWriter Members

        /// <summary>
        /// Objects written through this writer must be direct, since writing an indirect reference
        /// throws NotSupportedException.
        /// </summary>
        protected override void WriteIndirectObjectReference(PdfIndirectObjectIdentifier value) {
            throw new NotSupportedException();
        }
        /// <summary>
        /// Streams cannot be written as operands either. Inline images go through InlineImage
        /// instead.
        /// </summary>
        protected override void WriteStream(PdfStream value) {
            throw new NotSupportedException();
        }

        #endregion
    }
}
