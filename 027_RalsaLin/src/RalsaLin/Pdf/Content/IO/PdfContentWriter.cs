/*
 * Turns content-stream operations into PDF operator text in an in-memory buffer and then moves
 * that buffer into a PdfStream. Each public operator method calls BeforeOperation, which starts a
 * new line when the settings ask for it, writes its operands with the PdfWriter helpers, and then
 * emits the operator through WriteOperator. The target is the provider's own Contents when the
 * provider is self-contained, and a new stream otherwise. BreakStream and Dispose pass the
 * buffered bytes to PdfContentProviderHelper.CopyDataToContent. Inline images go between BI, ID
 * and EI, with their keys, colour spaces and filters abbreviated.
 */
namespace RalsaLin.Pdf.Content.IO;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using Filters;
using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects.IO;
using Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;

internal sealed class PdfContentWriter : PdfWriter, IPdfBasicContentContext
{
    /// <summary>
    /// Read before each operation for NewLineOnOperation, and at every flush for
    /// MinCompressionSize.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfContentWriterSettings settings;

    /// <summary>
    /// Decides through CanBreak whether output may be split, and receives the copied data.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IPdfContentProvider contentProvider;

    /// <summary>
    /// The stream that the next flush fills. Each BreakStream that the provider allows replaces it
    /// with a new PdfStream.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfStream contentStream;

    /// <summary>
    /// The base writer wraps baseStream directly, so all output stays in the MemoryStream until it
    /// is copied out. When IsSelfContained is true, Contents must be a PdfStream, or the cast
    /// throws InvalidCastException.
    /// </summary>
    internal PdfContentWriter(IPdfContentProvider contentProvider, MemoryStream baseStream, PdfContentWriterSettings settings)
        : base(CreateStreamWriter(baseStream), settings)
    {
        this.settings = settings;
        this.contentProvider = contentProvider;
        this.contentStream = contentProvider.IsSelfContained ? (PdfStream)contentProvider.Contents : PdfStream.Create();
    }

    /// <summary>
    /// BreakStream calls this again to get a new writer over the emptied buffer.
    /// </summary>
    private static IByteStreamWriter CreateStreamWriter(Stream stream)
    {
        return new NonSeekableByteStreamWriter(stream, true);
    }

    /// <summary>
    /// Builds a new snapshot on every read. The snapshot pairs the current target stream with the
    /// buffer's position, line number and line position.
    /// </summary>
    public PdfStreamLineInfo LineInfo
    {
        get
        {
            return new PdfStreamLineInfo(this.contentStream, this.BaseStream, this.Position, this.LineNumber, this.LinePosition);
        }
    }

    public void w(double lineWidth)
    {
        this.BeforeOperation();

        this.WriteNumber(lineWidth);
        this.WriteOperator(PdfContentOperator.w);
    }

    /// <summary>
    /// lineCap and lineJoin are written as integers, the same form that the LC and LJ
    /// graphics-state entries hold as PdfInteger.
    /// </summary>
    public void J(int lineCap)
    {
        this.BeforeOperation();

        this.WriteInt32(lineCap);
        this.WriteOperator(PdfContentOperator.J);
    }

    public void j(int lineJoin)
    {
        this.BeforeOperation();

        this.WriteInt32(lineJoin);
        this.WriteOperator(PdfContentOperator.j);
    }

    public void M(double miterLimit)
    {
        this.BeforeOperation();

        this.WriteNumber(miterLimit);
        this.WriteOperator(PdfContentOperator.M);
    }

    /// <summary>
    /// The dash array comes first and the phase second, the operand order of d.
    /// </summary>
    public void d(PdfArray dashArray, double dashPhase)
    {
        this.BeforeOperation();

        this.WriteArray(dashArray);
        this.WriteNumber(dashPhase);
        this.WriteOperator(PdfContentOperator.d);
    }

    public void ri(PdfName intent)
    {
        this.BeforeOperation();

        this.WriteName(intent);
        this.WriteOperator(PdfContentOperator.ri);
    }

    public void i(double flatness)
    {
        this.BeforeOperation();

        this.WriteNumber(flatness);
        this.WriteOperator(PdfContentOperator.i);
    }

    public void gs(PdfName dictName)
    {
        this.BeforeOperation();

        this.WriteName(dictName);
        this.WriteOperator(PdfContentOperator.gs);
    }

    public void q()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.q);
    }

    public void Q()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.Q);
    }

    public void cm(double a, double b, double c, double d, double e, double f)
    {
        this.BeforeOperation();

        this.WriteNumber(a);
        this.WriteNumber(b);
        this.WriteNumber(c);
        this.WriteNumber(d);
        this.WriteNumber(e);
        this.WriteNumber(f);
        this.WriteOperator(PdfContentOperator.cm);
    }

    public void m(double x, double y)
    {
        this.BeforeOperation();

        this.WriteNumber(x);
        this.WriteNumber(y);
        this.WriteOperator(PdfContentOperator.m);
    }

    public void l(double x, double y)
    {
        this.BeforeOperation();

        this.WriteNumber(x);
        this.WriteNumber(y);
        this.WriteOperator(PdfContentOperator.l);
    }

    public void c(double x1, double y1, double x2, double y2, double x3, double y3)
    {
        this.BeforeOperation();

        this.WriteNumber(x1);
        this.WriteNumber(y1);
        this.WriteNumber(x2);
        this.WriteNumber(y2);
        this.WriteNumber(x3);
        this.WriteNumber(y3);
        this.WriteOperator(PdfContentOperator.c);
    }

    public void v(double x2, double y2, double x3, double y3)
    {
        this.BeforeOperation();

        this.WriteNumber(x2);
        this.WriteNumber(y2);
        this.WriteNumber(x3);
        this.WriteNumber(y3);
        this.WriteOperator(PdfContentOperator.v);
    }

    public void y(double x1, double y1, double x3, double y3)
    {
        this.BeforeOperation();

        this.WriteNumber(x1);
        this.WriteNumber(y1);
        this.WriteNumber(x3);
        this.WriteNumber(y3);
        this.WriteOperator(PdfContentOperator.y);
    }

    public void h()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.h);
    }

    public void re(double x, double y, double width, double height)
    {
        this.BeforeOperation();

        this.WriteNumber(x);
        this.WriteNumber(y);
        this.WriteNumber(width);
        this.WriteNumber(height);
        this.WriteOperator(PdfContentOperator.re);
    }

    public void S()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.S);
    }

    public void s()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.s);
    }

    public void f()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.f);
    }

    /// <summary>
    /// Still writes the F operator as it is. The Obsolete attribute only adds a warning at compile
    /// time where the method is called.
    /// </summary>
    [Obsolete("Use f instead.")]
    public void F()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.F);
    }

    public void f_star()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.f_star);
    }

    public void B()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.B);
    }

    public void B_star()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.B_star);
    }

    public void b()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.b);
    }

    public void b_star()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.b_star);
    }

    public void n()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.n);
    }

    public void W()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.W);
    }

    public void W_star()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.W_star);
    }

    public void BT()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.BT);
    }

    public void ET()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.ET);
    }

    public void Tc(double charSpace)
    {
        this.BeforeOperation();

        this.WriteNumber(charSpace);
        this.WriteOperator(PdfContentOperator.Tc);
    }

    public void Tw(double wordSpace)
    {
        this.BeforeOperation();

        this.WriteNumber(wordSpace);
        this.WriteOperator(PdfContentOperator.Tw);
    }

    public void Tz(double scale)
    {
        this.BeforeOperation();

        this.WriteNumber(scale);
        this.WriteOperator(PdfContentOperator.Tz);
    }

    public void TL(double leading)
    {
        this.BeforeOperation();

        this.WriteNumber(leading);
        this.WriteOperator(PdfContentOperator.TL);
    }

    /// <summary>
    /// The font resource name is written before the size, the operand order Tf expects.
    /// </summary>
    public void Tf(PdfName font, double size)
    {
        this.BeforeOperation();

        this.WriteName(font);
        this.WriteNumber(size);
        this.WriteOperator(PdfContentOperator.Tf);
    }

    public void Tr(int render)
    {
        this.BeforeOperation();

        this.WriteInt32(render);
        this.WriteOperator(PdfContentOperator.Tr);
    }

    public void Ts(double rise)
    {
        this.BeforeOperation();

        this.WriteNumber(rise);
        this.WriteOperator(PdfContentOperator.Ts);
    }

    public void Td(double tx, double ty)
    {
        this.BeforeOperation();

        this.WriteNumber(tx);
        this.WriteNumber(ty);
        this.WriteOperator(PdfContentOperator.Td);
    }

    public void TD(double tx, double ty)
    {
        this.BeforeOperation();

        this.WriteNumber(tx);
        this.WriteNumber(ty);
        this.WriteOperator(PdfContentOperator.TD);
    }

    public void Tm(double a, double b, double c, double d, double e, double f)
    {
        this.BeforeOperation();

        this.WriteNumber(a);
        this.WriteNumber(b);
        this.WriteNumber(c);
        this.WriteNumber(d);
        this.WriteNumber(e);
        this.WriteNumber(f);
        this.WriteOperator(PdfContentOperator.Tm);
    }

    public void T_star()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.T_star);
    }

    public void Tj(PdfString @string)
    {
        this.BeforeOperation();

        this.WriteString(@string);
        this.WriteOperator(PdfContentOperator.Tj);
    }

    public void _apos(PdfString @string)
    {
        this.BeforeOperation();

        this.WriteString(@string);
        this.WriteOperator(PdfContentOperator._apos);
    }

    /// <summary>
    /// The word spacing aw comes first, then the character spacing ac, then the string, matching
    /// the operand order of the double-quote operator.
    /// </summary>
    public void _quot(double aw, double ac, PdfString @string)
    {
        this.BeforeOperation();

        this.WriteNumber(aw);
        this.WriteNumber(ac);
        this.WriteString(@string);
        this.WriteOperator(PdfContentOperator._quot);
    }

    public void TJ(PdfArray array)
    {
        this.BeforeOperation();

        this.WriteArray(array);
        this.WriteOperator(PdfContentOperator.TJ);
    }

    public void d0(double wx, double wy)
    {
        this.BeforeOperation();

        this.WriteNumber(wx);
        this.WriteNumber(wy);
        this.WriteOperator(PdfContentOperator.d0);
    }

    public void d1(double wx, double wy, double llx, double lly, double urx, double ury)
    {
        this.BeforeOperation();

        this.WriteNumber(wx);
        this.WriteNumber(wy);
        this.WriteNumber(llx);
        this.WriteNumber(lly);
        this.WriteNumber(urx);
        this.WriteNumber(ury);
        this.WriteOperator(PdfContentOperator.d1);
    }

    public void CS(PdfName name)
    {
        this.BeforeOperation();

        this.WriteName(name);
        this.WriteOperator(PdfContentOperator.CS);
    }

    public void cs(PdfName name)
    {
        this.BeforeOperation();

        this.WriteName(name);
        this.WriteOperator(PdfContentOperator.cs);
    }

    /// <summary>
    /// Writes every component in list order. c must not be null, because its Count is read without
    /// a check.
    /// </summary>
    public void SC(IList<double> c)
    {
        this.BeforeOperation();

        for (int i = 0, count = c.Count; i < count; i++)
        {
            this.WriteNumber(c[i]);
        }

        this.WriteOperator(PdfContentOperator.SC);
    }

    /// <summary>
    /// Either operand group may be null and is then left out, so the output can hold only numbers,
    /// only a name, or both. The operator is written in every case.
    /// </summary>
    public void SCN(IList<double> c, PdfName name)
    {
        this.BeforeOperation();

        if (c != null)
        {
            for (int i = 0, count = c.Count; i < count; i++)
            {
                this.WriteNumber(c[i]);
            }
        }

        if(name != null)
        {
            this.WriteName(name);
        }

        this.WriteOperator(PdfContentOperator.SCN);
    }

    /// <summary>
    /// Behaves like SC but for the non-stroking colour. c must not be null here either.
    /// </summary>
    public void sc(IList<double> c)
    {
        this.BeforeOperation();

        for (int i = 0, count = c.Count; i < count; i++)
        {
            this.WriteNumber(c[i]);
        }

        this.WriteOperator(PdfContentOperator.sc);
    }

    /// <summary>
    /// Behaves like SCN but for the non-stroking colour, with the same optional numbers and name.
    /// </summary>
    public void scn(IList<double> c, PdfName name)
    {
        this.BeforeOperation();

        if (c != null)
        {
            for (int i = 0, count = c.Count; i < count; i++)
            {
                this.WriteNumber(c[i]);
            }
        }

        if (name != null)
        {
            this.WriteName(name);
        }

        this.WriteOperator(PdfContentOperator.scn);
    }

    public void G(double gray)
    {
        this.BeforeOperation();

        this.WriteNumber(gray);
        this.WriteOperator(PdfContentOperator.G);
    }

    public void g(double gray)
    {
        this.BeforeOperation();

        this.WriteNumber(gray);
        this.WriteOperator(PdfContentOperator.g);
    }

    public void RG(double r, double g, double b)
    {
        this.BeforeOperation();

        this.WriteNumber(r);
        this.WriteNumber(g);
        this.WriteNumber(b);
        this.WriteOperator(PdfContentOperator.RG);
    }

    public void rg(double r, double g, double b)
    {
        this.BeforeOperation();

        this.WriteNumber(r);
        this.WriteNumber(g);
        this.WriteNumber(b);
        this.WriteOperator(PdfContentOperator.rg);
    }

    public void K(double c, double m, double y, double k)
    {
        this.BeforeOperation();

        this.WriteNumber(c);
        this.WriteNumber(m);
        this.WriteNumber(y);
        this.WriteNumber(k);
        this.WriteOperator(PdfContentOperator.K);
    }

    public void k(double c, double m, double y, double k)
    {
        this.BeforeOperation();

        this.WriteNumber(c);
        this.WriteNumber(m);
        this.WriteNumber(y);
        this.WriteNumber(k);
        this.WriteOperator(PdfContentOperator.k);
    }

    public void sh(PdfName name)
    {
        this.BeforeOperation();

        this.WriteName(name);
        this.WriteOperator(PdfContentOperator.sh);
    }

    /// <summary>
    /// CSKey and FKey must stay above inlineImageEntries, because static initialisers run in the
    /// order they appear in the file. If they came after it, they would still be null when the
    /// dictionary is built, and adding a null key would make the initialiser throw.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfName CSKey = PdfName.Intern(nameof(CS));
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfName FKey = PdfName.Intern(nameof(F));

    /// <summary>
    /// Maps the keys of a full image or stream dictionary to their inline-image abbreviations. For
    /// example, PdfImage.WidthEntryInfo's key becomes W, taken from nameof(W), and Length becomes
    /// L.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly IDictionary<PdfName, PdfName> inlineImageEntries = new Dictionary<PdfName, PdfName>()
    {
        { PdfImage.BitsPerComponentEntryInfo.Key, PdfName.Intern("BPC") },
        { PdfImage.ColorSpaceEntryInfo.Key, CSKey },
        { PdfImage.DecodeEntryInfo.Key, PdfName.Intern("D") },
        { PdfStream.DecodeParmsEntryInfo.Key, PdfName.Intern(nameof(DP)) },
        { PdfStream.FilterEntryInfo.Key, FKey },
        { PdfImage.HeightEntryInfo.Key, PdfName.Intern("H") },
        { PdfImage.ImageMaskEntryInfo.Key, PdfName.Intern("IM") },
        { PdfImage.InterpolateEntryInfo.Key, PdfName.Intern("I") },
        { PdfImage.WidthEntryInfo.Key, PdfName.Intern(nameof(W)) },
        { PdfName.Intern("Length"), PdfName.Intern("L") },
    };

    /// <summary>
    /// Maps colour space names to their inline forms, for example DeviceRGB to RGB. Names missing
    /// from this table keep their full form.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly IDictionary<PdfName, PdfName> inlineImageColorSpaces = new Dictionary<PdfName, PdfName>()
    {
        { PdfName.Intern("DeviceGray"), PdfName.Intern(nameof(G)) },
        { PdfName.Intern("DeviceRGB"), PdfName.Intern("RGB") },
        { PdfName.Intern("DeviceCMYK"), PdfName.Intern("CMYK") },
        { PdfName.Intern("Indexed"), PdfName.Intern("I") },
    };

    /// <summary>
    /// The stream stays shallow read-only while it is encoded and written, and is set back to not
    /// read-only at the end. The output is BI, the normalised entries, ID, the encoded bytes and
    /// EI.
    /// </summary>
    public void InlineImage(PdfStream inlineImageStream)
    {
        inlineImageStream.SetShallowReadOnly();

        this.OnContainerObjectWriting(inlineImageStream);

        // Encoding happens before anything is written, so if Encode throws, no partial BI block is
        // left in the buffer.
        var data = inlineImageStream.Encode();

        this.BeforeOperation();
        this.WriteOperator(PdfContentOperator.BI);
        this.WriteInlineImageDictionary(inlineImageStream.Dictionary);
        this.WriteOperator(PdfContentOperator.ID);
        // These explicit spaces separate ID from the first data byte and the last data byte from
        // EI.
        this.WriteSpace();
        this.WriteInlineImageData(data);
        this.WriteSpace();
        this.WriteOperator(PdfContentOperator.EI);

        inlineImageStream.SetNoneReadOnly();
    }

    /// <summary>
    /// Writes only the entries, in the order the normalised dictionary returns them. This method
    /// adds no dictionary delimiters.
    /// </summary>
    private void WriteInlineImageDictionary(PdfDictionary inlineImageDictionary)
    {
        var stdInlineImageDictionary = NormalizeInlineImageDictionary(inlineImageDictionary);

        foreach (var entry in stdInlineImageDictionary)
        {
            this.WriteDictionaryEntry(entry);
        }
    }

    /// <summary>
    /// Builds a new dictionary rather than changing the caller's, so the image stream itself keeps
    /// its full keys and names.
    /// </summary>
    private static PdfDictionary NormalizeInlineImageDictionary(PdfDictionary inlineImageDictionary)
    {
        var stdInlineImageDictionary = PdfDictionary.Create(inlineImageDictionary.Count);

        foreach (var entry in inlineImageDictionary)
        {
            // A key is shortened only when it has a mapping and the source doesn't already hold
            // the short key. For example, if both Width and W are present, Width keeps its full
            // name, so the two entries never collide under W.
            if (!inlineImageEntries.TryGetValue(entry.Key, out var shortEntryKey) || inlineImageDictionary.ContainsKey(shortEntryKey))
            {
                shortEntryKey = entry.Key;
            }

            var entryValue = entry.Value;

            // Collection values are cloned so that the in-place abbreviation of colour space and
            // filter arrays below changes only the copy.
            if (!entryValue.IsValue)
            {
                entryValue = ((PdfBasicCollection)entryValue).Clone(true);
            }

            stdInlineImageDictionary.Add(shortEntryKey, entryValue);
        }

        // The Type, Subtype and DL entries are not carried into the inline form.
        stdInlineImageDictionary.Remove(PdfDictionary.TypeEntryInfo.Key);
        stdInlineImageDictionary.Remove(PdfDictionary.SubtypeEntryInfo.Key);
        stdInlineImageDictionary.Remove(PdfStream.DLEntryInfo.Key);

        // Only the short CS key is looked up. A ColorSpace entry left unshortened, because CS
        // already existed, therefore keeps its full names.
        if (stdInlineImageDictionary.TryGetValue(CSKey, out var colorSpace))
        {
            switch (colorSpace.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    {
                        if (inlineImageColorSpaces.TryGetValue((PdfName)colorSpace, out var colorSpaceAbbreviation))
                        {
                            stdInlineImageDictionary[CSKey] = colorSpaceAbbreviation;
                        }
                        break;
                    }
                // In an array such as [/Indexed /DeviceRGB 255 <...>], each direct name that has
                // an abbreviation is replaced, which gives [/I /RGB 255 <...>]. Other elements
                // come back unchanged.
                case PdfBasicObjectType.Array:
                    {
                        ((PdfArray)colorSpace).ReplaceAllDirect((val) =>
                        {
                            if (val.ObjectType == PdfBasicObjectType.Name && inlineImageColorSpaces.TryGetValue((PdfName)val, out var colorSpaceAbbreviation))
                            {
                                return colorSpaceAbbreviation;
                            }
                            else
                            {
                                return val;
                            }
                        }, false);
                        break;
                    }
            }
        }

        if (stdInlineImageDictionary.TryGetValue(FKey, out var filter))
        {
            switch (filter.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    {
                        // The name is parsed as PdfFilterType and then cast by its numeric value
                        // to PdfFilterTypeAbbreviation, so the two enums must have matching
                        // members with equal values. Names that don't parse stay as they are.
                        var filterType = PdfEnum.GetEnum<PdfFilterType>((PdfName)filter);
                        if (filterType.HasValue)
                        {
                            stdInlineImageDictionary[FKey] = PdfEnum.GetName((PdfFilterTypeAbbreviation)filterType.Value);
                        }
                        break;
                    }
                // Each name in a filter array is shortened the same way. Non-name elements and
                // unknown names are returned as they are.
                case PdfBasicObjectType.Array:
                    {
                        ((PdfArray)filter).ReplaceAllDirect((val) =>
                        {
                            if (val.ObjectType == PdfBasicObjectType.Name)
                            {
                                var filterType = PdfEnum.GetEnum<PdfFilterType>((PdfName)val);
                                if (filterType.HasValue)
                                {
                                    return PdfEnum.GetName((PdfFilterTypeAbbreviation)filterType.Value);
                                }
                                else
                                {
                                    return val;
                                }
                            }
                            else
                            {
                                return val;
                            }
                        }, false);
                        break;
                    }
            }
        }

        return stdInlineImageDictionary;
    }

    /// <summary>
    /// Copies from Offset up to, but not including, NextOffset, one byte at a time. An empty
    /// segment writes nothing.
    /// </summary>
    private void WriteInlineImageData(ByteArraySegment data)
    {
        for (int o = data.Offset, n = data.NextOffset; o < n; o++)
        {
            this.WriteByte(data.Array[o]);
        }
    }

    public void Do(PdfName name)
    {
        this.BeforeOperation();

        this.WriteName(name);
        this.WriteOperator(PdfContentOperator.Do);
    }

    public void MP(PdfName tag)
    {
        this.BeforeOperation();

        this.WriteName(tag);
        this.WriteOperator(PdfContentOperator.MP);
    }

    /// <summary>
    /// properties is written inline when it is a dictionary, and as a name otherwise. Any other
    /// object type fails the PdfName cast, and a null value fails on ObjectType.
    /// </summary>
    public void DP(PdfName tag, PdfBasicObject properties)
    {
        this.BeforeOperation();

        this.WriteName(tag);

        if (properties.ObjectType == PdfBasicObjectType.Dictionary)
        {
            this.WriteDictionary((PdfDictionary)properties);
        }
        else
        {
            this.WriteName((PdfName)properties);
        }

        this.WriteOperator(PdfContentOperator.DP);
    }

    public void BMC(PdfName tag)
    {
        this.BeforeOperation();

        this.WriteName(tag);
        this.WriteOperator(PdfContentOperator.BMC);
    }

    /// <summary>
    /// Uses the same operand rule as DP: either an inline dictionary or a property-list name.
    /// </summary>
    public void BDC(PdfName tag, PdfBasicObject properties)
    {
        this.BeforeOperation();

        this.WriteName(tag);

        if (properties.ObjectType == PdfBasicObjectType.Dictionary)
        {
            this.WriteDictionary((PdfDictionary)properties);
        }
        else
        {
            this.WriteName((PdfName)properties);
        }

        this.WriteOperator(PdfContentOperator.BDC);
    }

    public void EMC()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.EMC);
    }

    public void BX()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.BX);
    }

    public void EX()
    {
        this.BeforeOperation();

        this.WriteOperator(PdfContentOperator.EX);
    }

    /// <summary>
    /// Runs first in every operator method so that each operation can start on its own line. When
    /// NewLineOnOperation is false, it writes nothing.
    /// </summary>
    private void BeforeOperation()
    {
        if (this.settings.NewLineOnOperation)
        {
            this.WriteEndOfLineIfNeeded();
        }
    }

    /// <summary>
    /// The operator code holds its characters one per byte, lowest byte first. The loop writes the
    /// low byte and shifts right by 8 until nothing is left. For example, 0x6D63 writes 0x63 and
    /// then 0x6D, while a zero or negative value writes no bytes.
    /// </summary>
    private void WriteOperator(PdfContentOperator @operator)
    {
        this.WriteSpaceIfNeeded();

        for (var opr = (int)@operator; opr > 0; opr >>= 8)
        {
            var cod = (byte)(opr & 0xFF);
            this.WriteByte(cod);
        }
    }

    /// <summary>
    /// Writes the operands back out as ordinary objects and adds the operator only when it is
    /// known. An operation whose operator is Unknown therefore leaves only its operands in the
    /// output.
    /// </summary>
    public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
    {
        this.BeforeOperation();

        var operands = operation.Operands;

        for (int i = 0, count = operands.Count; i < count; i++)
        {
            this.WriteObject(operands[i]);
        }

        if (operation.Operator != PdfContentOperator.Unknown)
        {
            this.WriteOperator(operation.Operator);
        }
    }

    /// <summary>
    /// Keeps an unrecognised operation by writing its operands and then its operator text as a raw
    /// keyword.
    /// </summary>
    public void UnknownOperation(string @operator, PdfBasicContentOperandList operands)
    {
        this.BeforeOperation();

        for (int i = 0, count = operands.Count; i < count; i++)
        {
            this.WriteObject(operands[i]);
        }

        this.WriteKeyword(@operator);
    }

    /// <summary>
    /// When the provider can't break, this call does nothing and later operations stay in the same
    /// stream. Otherwise the buffer is copied into the current stream before it is truncated,
    /// because truncating first would lose the data. A new target stream and a new writer over the
    /// empty buffer then take over.
    /// </summary>
    public void BreakStream()
    {
        if (this.contentProvider.CanBreak)
        {
            PdfContentProviderHelper.CopyDataToContent(this.contentProvider, this.BaseStream, this.contentStream, this.settings.MinCompressionSize);
            this.contentStream = PdfStream.Create();
            this.BaseStream.SetLength(0);
            this.SetWriter(CreateStreamWriter(this.BaseStream));
        }
    }

    /// <summary>
    /// Comments skip BeforeOperation, so NewLineOnOperation never moves them onto a new line.
    /// </summary>
    public void Comment(string comment)
    {
        this.WriteSpaceIfNeeded();
        this.WriteComment(comment);
    }

    /// <summary>
    /// The remaining buffer is copied into the current target once, on the first dispose. Only
    /// after that is the MemoryStream disposed, because a disposed MemoryStream can no longer be
    /// read.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (!this.IsDisposed)
        {
            PdfContentProviderHelper.CopyDataToContent(this.contentProvider, this.BaseStream, this.contentStream, this.settings.MinCompressionSize);
            this.BaseStream.Dispose();
        }

        base.Dispose(disposing);
    }

    /// <summary>
    /// Content written here may hold no indirect references or embedded streams. Any operand that
    /// contains one makes the write throw NotSupportedException.
    /// </summary>
    protected override void WriteIndirectObjectReference(PdfIndirectObjectIdentifier value)
    {
        throw new NotSupportedException();
    }

    protected override void WriteStream(PdfStream value)
    {
        throw new NotSupportedException();
    }

    /// <summary>
    /// This override does nothing, so the base implementation never runs for containers written by
    /// this writer, including the inline image stream.
    /// </summary>
    protected override void OnContainerObjectWriting(PdfBasicContainer obj)
    {
        // NOTE: Do nothing.
    }

    /// <summary>
    /// Handlers are accepted and then discarded, so this writer never raises LineInfoRequested.
    /// </summary>
    event EventHandler<PdfStreamLineInfoRequestedEventArgs> IPdfBasicContentContext.LineInfoRequested
    {
        add { /* NOTE: Do nothing. */ }

        remove { /* NOTE: Do nothing. */ }
    }

    /// <summary>
    /// DisposeRequested handlers are likewise ignored and never called.
    /// </summary>
    event EventHandler IPdfBasicContentContext.DisposeRequested
    {
        add { /* NOTE: Do nothing. */ }

        remove { /* NOTE: Do nothing. */ }
    }
}
