// The PDF writer of a paginated document. Each page is drawn by the renderer through the PDF drawing
// context on a page surface; the pages, fonts (subsets embedded), images, forms, links and bookmarks
// are then written as a plain PDF file (uncompressed content, a cross-reference table).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using External.Pdf.DigitalSignatures;
using External.Pdf.Drawing;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Pagination;

namespace External.Pdf
{
    /// <summary>The PDF/A level that the written file keeps to (None: plain PDF).</summary>
    internal enum PdfConformanceLevel
    {
        None,
        PdfA1a,
        PdfA1b,
        PdfA2a,
        PdfA2b,
        PdfA3a,
        PdfA3b,
    }

    internal enum KeyType
    {
    }

    /// <summary>The user access permission bits of an encrypted file (ISO 32000-1, table 22).</summary>
    [System.Flags] internal enum PdfUserAccessPermission
    {
        None = 0,
        PermitPrint = 4,
        PermitModifyDocument = 8,
        PermitExtractContent = 16,
        PermitAnnotations = 32,
        PermitFormsFill = 256,
        PermitAccessibilityExtractContent = 512,
        PermitAssembleDocument = 1024,
        PermitFullQualityPrint = 2048,
    }

    internal interface IPdfDocumentWriterSettings
    {
        string UserPassword { get; }
        string OwnerPassword { get; }
        PdfUserAccessPermission Permissions { get; }
        DigitalSignatures.PdfDigitalSignatureSettings DigitalSignature { get; }
        PdfConformanceLevel ConformanceLevel { get; }
    }

    internal sealed class PdfDocumentWriter
    {
        private readonly IPdfDocumentWriterSettings settings;
        private readonly PdfDrawingRendererContext rendererContext;

        public PdfDocumentWriter(IPdfDocumentWriterSettings settings, PdfDrawingRendererContext rendererContext)
        {
            this.settings = settings;
            this.rendererContext = rendererContext;
        }

        public void Write(IDocumentPaginator documentPaginator, Stream stream)
        {
            var document = new PdfDocument { ConformanceLevel = settings.ConformanceLevel };
            var pageTree = new PdfDictionary();
            pageTree["/Type"] = new PdfName("/Pages");
            var kids = new PdfArray();
            var pages = new List<PageSurface>();

            PdfDrawingImage signatureAppearance = null;
            rendererContext.SignatureDrawingContextFactory = rectangle =>
            {
                signatureAppearance = new PdfDrawingImage(document, rectangle.Size);
                signatureAppearance.PdfForm.Elements.SetMatrix("/Matrix", Matrix.Identity);
                return new PdfDrawingContext(signatureAppearance, rendererContext, true);
            };

            for (int i = 0; i < documentPaginator.PageCount; i++)
            {
                var page = new PageSurface(document, documentPaginator.GetPageSize(i));
                page.Page["/Parent"] = pageTree;
                documentPaginator.RenderPage(i, page, rendererContext);
                pages.Add(page);
                kids.Add(page.Page);
            }
            pageTree["/Kids"] = kids;
            pageTree["/Count"] = new PdfInteger(pages.Count);

            foreach (PageSurface page in pages)
                foreach (PdfLinkAnnotation link in page.Links)
                    SetLinkTarget(link, pages);

            foreach (PdfFont font in document.FontTable.Fonts)
                FontWriter.Complete(font);

            var catalog = new PdfDictionary();
            catalog["/Type"] = new PdfName("/Catalog");
            catalog["/Pages"] = pageTree;
            IDocumentPaginatorProperties properties = documentPaginator.Properties;
            if (!string.IsNullOrEmpty(properties?.Language))
                catalog["/Lang"] = new PdfString(properties.Language);
            PdfDictionary outlines = CreateOutlines(pages);
            if (outlines != null)
            {
                catalog["/Outlines"] = outlines;
                catalog["/PageMode"] = new PdfName("/UseOutlines");
            }
            if (properties != null && properties.IsFullScreen)
                catalog["/PageMode"] = new PdfName("/FullScreen");

            PdfDigitalSignatureSettings signature = settings.DigitalSignature;
            PdfDictionary signatureValue = null;
            // A signature with no signature line drawn is invisible, on the page its settings name.
            bool drawn = signatureAppearance != null && rendererContext.SignaturePageNumber >= 1 && rendererContext.SignaturePageNumber <= pages.Count;
            int signaturePage = drawn ? rendererContext.SignaturePageNumber : signature?.SignatureHandler != null ? Math.Max(1, Math.Min(pages.Count, signature.PageNumber)) : 0;
            if (signaturePage >= 1 && signaturePage <= pages.Count)
            {
                PageSurface page = pages[signaturePage - 1];
                var field = new PdfDictionary();
                field["/Type"] = new PdfName("/Annot");
                field["/Subtype"] = new PdfName("/Widget");
                field["/FT"] = new PdfName("/Sig");
                field["/T"] = new PdfString("Signature1");
                field["/F"] = new PdfInteger(4);
                field["/P"] = page.Page;
                if (drawn)
                {
                    // The drawing context hands the rectangle from the top of the page down.
                    Rect rectangle = rendererContext.SignatureRectangle.Value;
                    field["/Rect"] = new PdfRectangle(new Rect(rectangle.X, page.Size.Height - rectangle.Bottom, rectangle.Width, rectangle.Height)).ToArray();
                    var appearance = new PdfDictionary();
                    appearance["/N"] = signatureAppearance.PdfForm;
                    field["/AP"] = appearance;
                }
                else
                    field["/Rect"] = new PdfRectangle(new Rect(0, 0, 0, 0)).ToArray();
                if (signature?.SignatureHandler != null)
                    field["/V"] = signatureValue = CreateSignatureValue(signature);
                page.AddAnnotation(field);
                var fields = new PdfArray();
                fields.Add(field);
                var form = new PdfDictionary();
                form["/Fields"] = fields;
                if (signatureValue != null)
                    form["/SigFlags"] = new PdfInteger(3);
                catalog["/AcroForm"] = form;
            }

            var info = new PdfDictionary();
            if (properties != null)
            {
                foreach (KeyValuePair<string, string> property in properties.BuiltIn)
                    foreach (string key in new[] { "Title", "Author", "Subject", "Keywords" })
                        if (string.Equals(property.Key, key, StringComparison.OrdinalIgnoreCase) && !string.IsNullOrEmpty(property.Value))
                            info["/" + key] = new PdfString(property.Value);
                if (!string.IsNullOrEmpty(properties.Creator))
                    info["/Creator"] = new PdfString(properties.Creator);
                if (!string.IsNullOrEmpty(properties.Producer))
                    info["/Producer"] = new PdfString(properties.Producer);
            }
            info["/CreationDate"] = new PdfString(PdfDate(DateTime.Now));

            byte[] id = Guid.NewGuid().ToByteArray();
            Encryption encryption = Encryption.Create(settings, id);
            if (signatureValue == null)
            {
                new Serializer(stream, document.Version, id, encryption).Write(catalog, info);
                return;
            }

            // A signed file is written in memory first: the signature covers every byte but its own
            // hexadecimal value, which is put in the space kept for it.
            using (var file = new MemoryStream())
            {
                Serializer serializer = new Serializer(file, document.Version, id, encryption);
                serializer.Write(catalog, info);
                byte[] bytes = file.ToArray();
                SignFile(bytes, serializer.ContentsPosition, serializer.ByteRangePosition, signature.SignatureHandler);
                stream.Write(bytes, 0, bytes.Length);
            }
        }

        /// <summary>A link to a page of the document goes to its top; one with a path opens the file or the URI.</summary>
        private static void SetLinkTarget(PdfLinkAnnotation link, List<PageSurface> pages)
        {
            if (link.Path == null)
            {
                if (link.PageNumber >= 1 && link.PageNumber <= pages.Count)
                    link["/Dest"] = Destination(pages[link.PageNumber - 1].Page);
                return;
            }
            var action = new PdfDictionary();
            action["/Type"] = new PdfName("/Action");
            if (link.IsFile)
            {
                action["/S"] = new PdfName("/Launch");
                action["/F"] = new PdfString(link.Path);
            }
            else
            {
                action["/S"] = new PdfName("/URI");
                action["/URI"] = new PdfString(link.Path);
            }
            link["/A"] = action;
        }

        private static PdfArray Destination(PdfDictionary page)
        {
            var destination = new PdfArray();
            destination.Add(page);
            destination.Add(new PdfName("/XYZ"));
            destination.Add(PdfNull.Value);
            destination.Add(PdfNull.Value);
            destination.Add(PdfNull.Value);
            return destination;
        }

        /// <summary>
        /// The bookmarks that the renderer collected, each under the last one of a lower level
        /// before it; null when there are none.
        /// </summary>
        private PdfDictionary CreateOutlines(List<PageSurface> pages)
        {
            if (rendererContext.Bookmarks.Count == 0)
                return null;
            var root = new PdfDictionary();
            root["/Type"] = new PdfName("/Outlines");
            var counts = new Dictionary<PdfDictionary, int>();
            var parents = new Stack<KeyValuePair<int, PdfDictionary>>();
            for (int i = 0; i < rendererContext.Bookmarks.Count; i++)
            {
                int level = rendererContext.Bookmarks[i].Key;
                while (parents.Count > 0 && parents.Peek().Key >= level)
                    parents.Pop();
                PdfDictionary parent = parents.Count > 0 ? parents.Peek().Value : root;
                var item = new PdfDictionary();
                item["/Title"] = new PdfString(rendererContext.Bookmarks[i].Value ?? string.Empty);
                item["/Parent"] = parent;
                int page = rendererContext.BookmarkPages[i];
                if (page >= 1 && page <= pages.Count)
                    item["/Dest"] = Destination(pages[page - 1].Page);
                if (parent["/Last"] is PdfDictionary previous)
                {
                    previous["/Next"] = item;
                    item["/Prev"] = previous;
                }
                else
                    parent["/First"] = item;
                parent["/Last"] = item;
                // Every item is open: each ancestor counts it.
                foreach (KeyValuePair<int, PdfDictionary> ancestor in parents)
                    counts[ancestor.Value] = (counts.TryGetValue(ancestor.Value, out int count) ? count : 0) + 1;
                counts[root] = (counts.TryGetValue(root, out int total) ? total : 0) + 1;
                parents.Push(new KeyValuePair<int, PdfDictionary>(level, item));
            }
            foreach (KeyValuePair<PdfDictionary, int> count in counts)
                count.Key["/Count"] = new PdfInteger(count.Value);
            return root;
        }

        private PdfDictionary CreateSignatureValue(PdfDigitalSignatureSettings signature)
        {
            var value = new PdfDictionary();
            value["/Type"] = new PdfName("/Sig");
            value["/Filter"] = new PdfName("/Adobe.PPKLite");
            value["/SubFilter"] = new PdfName(signature.SignatureHandler.GetSupportedSubFilter());
            value["/M"] = new PdfString(PdfDate(DateTime.Now));
            if (signature.Location != null)
                value["/Location"] = new PdfString(signature.Location);
            if (signature.Reason != null)
                value["/Reason"] = new PdfString(signature.Reason);
            if (signature.ContactInfo != null)
                value["/ContactInfo"] = new PdfString(signature.ContactInfo);
            SignerHandler signer = signature.SignatureHandler as SignerHandler;
            if (signer?.ApplicationName != null)
            {
                var application = new PdfDictionary();
                application["/Name"] = new PdfName("/" + signer.ApplicationName.Replace(" ", string.Empty));
                if (signer.ApplicationVersion != null)
                    application["/REx"] = new PdfString(signer.ApplicationVersion);
                var build = new PdfDictionary();
                build["/App"] = application;
                value["/Prop_Build"] = build;
            }
            int length = signer != null ? signer.EstimatedSignatureLength : 8192;
            value["/ByteRange"] = new ByteRangePlaceholder();
            value["/Contents"] = new ContentsPlaceholder(length);
            return value;
        }

        /// <summary>Puts the byte range and the signature of the bytes around the contents into the written file.</summary>
        private static void SignFile(byte[] bytes, int contentsPosition, int byteRangePosition, PdfDigitalSignatureHandler handler)
        {
            int contentsEnd = contentsPosition;
            while (bytes[contentsEnd] != (byte)'>')
                contentsEnd++;
            contentsEnd++;
            string byteRange = string.Format(CultureInfo.InvariantCulture, "[0 {0} {1} {2}]", contentsPosition, contentsEnd, bytes.Length - contentsEnd);
            byte[] rangeBytes = Encoding.ASCII.GetBytes(byteRange.PadRight(ByteRangePlaceholder.Width));
            Buffer.BlockCopy(rangeBytes, 0, bytes, byteRangePosition, rangeBytes.Length);
            var signed = new byte[bytes.Length - (contentsEnd - contentsPosition)];
            Buffer.BlockCopy(bytes, 0, signed, 0, contentsPosition);
            Buffer.BlockCopy(bytes, contentsEnd, signed, contentsPosition, bytes.Length - contentsEnd);
            byte[] value = handler.GenerateObjectSignature(signed);
            int size = (contentsEnd - contentsPosition - 2) / 2;
            if (value.Length > size)
                throw new System.Runtime.InteropServices.ExternalException(string.Format("Size of signature {0} B exceeds reservation size of {1} B.", value.Length, size));
            byte[] hex = Encoding.ASCII.GetBytes(Utils.ConvertByteArrayToHexString(value));
            Buffer.BlockCopy(hex, 0, bytes, contentsPosition + 1, hex.Length);
        }

        internal static string PdfDate(DateTime time)
        {
            TimeSpan offset = TimeZoneInfo.Local.GetUtcOffset(time);
            return "D:" + time.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture)
                + (offset < TimeSpan.Zero ? "-" : "+") + offset.Duration().ToString("hh", CultureInfo.InvariantCulture) + "'" + offset.Duration().ToString("mm", CultureInfo.InvariantCulture) + "'";
        }

        /// <summary>The /ByteRange of a signature, written as spaces and set when the file is complete.</summary>
        private sealed class ByteRangePlaceholder : PdfItem
        {
            public const int Width = 60;

            public override PdfItemType ItemType => PdfItemType.Object;
        }

        /// <summary>The /Contents of a signature: zeros in hexadecimal, as many bytes as the signer asks for.</summary>
        private sealed class ContentsPlaceholder : PdfItem
        {
            public ContentsPlaceholder(int length) => Length = length;

            public int Length { get; }

            public override PdfItemType ItemType => PdfItemType.String;
        }

        /// <summary>A signature handler that hands the signing to the signer that the save options give.</summary>
        internal sealed class SignerHandler : PdfDigitalSignatureHandler
        {
            private readonly IPdfDigitalSigner signer;

            public SignerHandler(IPdfDigitalSigner signer, string applicationName, string applicationVersion)
                : base(null)
            {
                this.signer = signer;
                ApplicationName = applicationName;
                ApplicationVersion = applicationVersion;
            }

            /// <summary>The software that signs, named in the signature's build properties.</summary>
            public string ApplicationName { get; }

            public string ApplicationVersion { get; }

            public int EstimatedSignatureLength => signer.EstimatedSignatureLength;

            public override byte[] GenerateObjectSignature(byte[] input)
            {
                using (var data = new MemoryStream(input, false))
                    return signer.Sign(data);
            }

            public override string GetSupportedSubFilter() => signer.SubFilter;
        }

        /// <summary>
        /// The standard password security of the written file, as the library's PDF model
        /// (RalsaLin.Pdf) computes it: 128-bit RC4 (PDF 1.4), the open and permissions passwords
        /// and the permission bits of the save options. Null when no password is set.
        /// </summary>
        private sealed class Encryption
        {
            private readonly RalsaLin.Pdf.Security.PdfSecurityHandler handler;

            private Encryption(RalsaLin.Pdf.Security.PdfPasswordEncryption encryption, RalsaLin.Pdf.Security.PdfSecurityHandler handler)
            {
                this.handler = handler;
                var text = new StringBuilder("<<");
                foreach (RalsaLin.Pdf.Objects.PdfDictionaryEntry entry in encryption.Dictionary)
                    text.Append(" /").Append(entry.Key.ToString()).Append(' ').Append(Value(entry.Value));
                Text = text.Append(" >>").ToString();
            }

            /// <summary>Stands for the encryption dictionary among the objects of the file.</summary>
            public PdfDictionary Dictionary { get; } = new PdfDictionary();

            /// <summary>The encryption dictionary as written (its strings are not encrypted).</summary>
            public string Text { get; }

            public static Encryption Create(IPdfDocumentWriterSettings settings, byte[] id)
            {
                if (string.IsNullOrEmpty(settings.UserPassword) && string.IsNullOrEmpty(settings.OwnerPassword))
                    return null;
                var encryption = new RalsaLin.Pdf.Security.PdfPasswordEncryption
                {
                    EncryptionLevel = RalsaLin.Pdf.Security.PdfEncryptionLevel.RC4_128,
                    DocumentOpenPassword = settings.UserPassword ?? string.Empty,
                    PermissionsPassword = string.IsNullOrEmpty(settings.OwnerPassword) ? null : settings.OwnerPassword,
                    Permissions = (RalsaLin.Pdf.Security.PdfUserAccessPermissions)(int)settings.Permissions,
                };
                RalsaLin.Pdf.Security.PdfSecurityHandler handler = encryption.CreateSecurityHandler(
                    RalsaLin.Pdf.Objects.PdfString.Create(RalsaLin.Pdf.Objects.PdfStringForm.Hexadecimal, id), RalsaLin.Pdf.PdfVersion.PDF_1_4);
                return new Encryption(encryption, handler);
            }

            public byte[] EncryptString(int objectNumber, byte[] bytes)
                => Copy(handler.EncryptString(new RalsaLin.Pdf.Objects.PdfIndirectObjectIdentifier(objectNumber, 0), bytes, 0, bytes.Length, out int index, out int count), index, count);

            public byte[] EncryptStream(int objectNumber, byte[] bytes)
                => Copy(handler.EncryptStream(new RalsaLin.Pdf.Objects.PdfIndirectObjectIdentifier(objectNumber, 0), null, bytes, 0, bytes.Length, out int index, out int count), index, count);

            private static byte[] Copy(byte[] bytes, int index, int count)
            {
                if (index == 0 && count == bytes.Length)
                    return bytes;
                var result = new byte[count];
                Buffer.BlockCopy(bytes, index, result, 0, count);
                return result;
            }

            private static string Value(RalsaLin.Pdf.Objects.PdfBasicObject value)
            {
                switch (value)
                {
                    case RalsaLin.Pdf.Objects.PdfName name:
                        return "/" + name.ToString();
                    case RalsaLin.Pdf.Objects.PdfInteger integer:
                        return integer.Value.ToString(CultureInfo.InvariantCulture);
                    case RalsaLin.Pdf.Objects.PdfNumber number:
                        return number.Value.ToString(CultureInfo.InvariantCulture);
                    case RalsaLin.Pdf.Objects.PdfBoolean boolean:
                        return boolean.Value ? "true" : "false";
                    case RalsaLin.Pdf.Objects.PdfString text:
                        return "<" + Serializer.Hex(new List<byte>(text).ToArray()) + ">";
                    case RalsaLin.Pdf.Objects.PdfDictionary dictionary:
                        var nested = new StringBuilder("<<");
                        foreach (RalsaLin.Pdf.Objects.PdfDictionaryEntry entry in dictionary)
                            nested.Append(" /").Append(entry.Key.ToString()).Append(' ').Append(Value(entry.Value));
                        return nested.Append(" >>").ToString();
                    default:
                        return "null";
                }
            }
        }

        /// <summary>A page of the written document as the PDF drawing context draws on it.</summary>
        private sealed class PageSurface : IPdfDrawingContextTargetSurface
        {
            public PageSurface(PdfDocument owner, Size size)
            {
                Owner = owner;
                Size = size;
                Page = new PdfDictionary();
                Page["/Type"] = new PdfName("/Page");
                Page["/MediaBox"] = new PdfRectangle(new Rect(0, 0, size.Width, size.Height)).ToArray();
                Page["/Resources"] = Resources;
            }

            public PdfDictionary Page { get; }

            public List<PdfLinkAnnotation> Links { get; } = new List<PdfLinkAnnotation>();

            public PdfDocument Owner { get; }

            public Size Size { get; }

            public int Rotate => 0;

            public TrimMargins TrimMargins => null;

            public PdfDrawingContext DrawingContext { get; set; }

            public bool TransparencyUsed { get; set; }

            public bool CanAddLink => true;

            public PdfResources Resources { get; } = new PdfResources();

            public PdfLinkAnnotation AddLink(string path, bool isFile, int pageNumber)
            {
                var link = new PdfLinkAnnotation(path, isFile, pageNumber);
                Links.Add(link);
                AddAnnotation(link);
                return link;
            }

            public void AddAnnotation(PdfDictionary annotation)
            {
                var annotations = Page["/Annots"] as PdfArray;
                if (annotations == null)
                    Page["/Annots"] = annotations = new PdfArray();
                annotations.Add(annotation);
            }

            public string GetFontName(Win32Font font, out PdfFont realizedFont)
            {
                realizedFont = Owner.FontTable.GetFont(font);
                return Resources.AddFont(realizedFont);
            }

            public string GetImageName(Bitmap bitmap) => Resources.AddImage(bitmap, Owner.ImageTable.GetImage(bitmap));

            public string GetFormName(PdfDrawingImage image) => Resources.AddForm(Owner.FormTable.GetForm(image));

            public void BeginDrawing()
            {
            }

            public void CreateStream(byte[] content)
            {
                var contents = new PdfDictionary();
                contents.Stream = new PdfStream(content);
                Page["/Contents"] = contents;
                if (TransparencyUsed)
                {
                    var group = new PdfDictionary();
                    group["/S"] = new PdfName("/Transparency");
                    group["/CS"] = new PdfName("/DeviceRGB");
                    Page["/Group"] = group;
                }
            }

            public void Close()
            {
                DrawingContext = null;
            }
        }

        /// <summary>
        /// Completes the dictionary of a font once every page is drawn: a simple TrueType font in
        /// WinAnsiEncoding, or for Unicode text (two-byte glyph indices) a Type0 font over a CID
        /// font with the identity glyph map and a ToUnicode map. The subset of the glyphs drawn is
        /// embedded where the font program gives one.
        /// </summary>
        private static class FontWriter
        {
            private static int subsetCount;

            public static void Complete(PdfFont font)
            {
                RalsaLin.Drawing.Legacy.FontDescriptor metrics = font.FontDescriptor.descriptor;
                double scale = 1000.0 / metrics.UnitsPerEm;
                string tag = SubsetTag(System.Threading.Interlocked.Increment(ref subsetCount));
                string baseFont = ((PdfName)font["/BaseFont"]).Value.Substring(1);
                string name = "/" + tag + "+" + baseFont;
                PdfFontDescriptor descriptor = font.FontDescriptor;
                descriptor["/FontName"] = new PdfName(name);
                descriptor["/Flags"] = new PdfInteger(font.Font.Unicode ? 4 : 32);
                var box = new PdfArray();
                foreach (int value in new[] { metrics.XMin, metrics.YMin, metrics.XMax, metrics.YMax })
                    box.Add(new PdfInteger((int)Math.Round(value * scale)));
                descriptor["/FontBBox"] = box;
                descriptor["/ItalicAngle"] = new PdfReal(metrics.ItalicAngle);
                descriptor["/Ascent"] = new PdfInteger((int)Math.Round(metrics.Ascender * scale));
                descriptor["/Descent"] = new PdfInteger((int)Math.Round(metrics.Descender * scale));
                descriptor["/CapHeight"] = new PdfInteger((int)Math.Round(metrics.CapHeight * scale));
                descriptor["/StemV"] = new PdfInteger(80);

                var glyphs = new SortedDictionary<int, int>();
                foreach (int codePoint in font.CodePoints)
                {
                    int glyph = metrics.CharCodeToGlyphIndex(codePoint);
                    if (!glyphs.ContainsKey(glyph))
                        glyphs.Add(glyph, codePoint);
                }
                Embed(descriptor, metrics, glyphs.Keys, font.Font.Unicode);

                if (!font.Font.Unicode)
                {
                    font["/Subtype"] = new PdfName("/TrueType");
                    font["/BaseFont"] = new PdfName(name);
                    font["/Encoding"] = new PdfName("/WinAnsiEncoding");
                    font["/FirstChar"] = new PdfInteger(0);
                    font["/LastChar"] = new PdfInteger(255);
                    var widths = new PdfArray();
                    char[] chars = PdfEncoders.WinAnsiEncoding.GetChars(CodeBytes());
                    for (int code = 0; code < 256; code++)
                        widths.Add(new PdfInteger((int)Math.Round(metrics.GlyphIndexToWidth(metrics.CharCodeToGlyphIndex(chars[code])) * scale)));
                    font["/Widths"] = widths;
                    font["/FontDescriptor"] = descriptor;
                    return;
                }

                var cidFont = new PdfDictionary();
                cidFont["/Type"] = new PdfName("/Font");
                cidFont["/Subtype"] = new PdfName("/CIDFontType2");
                cidFont["/BaseFont"] = new PdfName(name);
                var systemInfo = new PdfDictionary();
                systemInfo["/Registry"] = new PdfString("Adobe");
                systemInfo["/Ordering"] = new PdfString("Identity");
                systemInfo["/Supplement"] = new PdfInteger(0);
                cidFont["/CIDSystemInfo"] = systemInfo;
                cidFont["/FontDescriptor"] = descriptor;
                cidFont["/CIDToGIDMap"] = new PdfName("/Identity");
                var cidWidths = new PdfArray();
                foreach (int glyph in glyphs.Keys)
                {
                    cidWidths.Add(new PdfInteger(glyph));
                    var width = new PdfArray();
                    width.Add(new PdfInteger((int)Math.Round(metrics.GlyphIndexToWidth(glyph) * scale)));
                    cidWidths.Add(width);
                }
                cidFont["/W"] = cidWidths;
                var descendants = new PdfArray();
                descendants.Add(cidFont);
                font["/Subtype"] = new PdfName("/Type0");
                font["/BaseFont"] = new PdfName(name);
                font["/Encoding"] = new PdfName("/Identity-H");
                font["/DescendantFonts"] = descendants;
                var toUnicode = new PdfDictionary();
                toUnicode.Stream = new PdfStream(Encoding.ASCII.GetBytes(ToUnicodeMap(glyphs)));
                font["/ToUnicode"] = toUnicode;
            }

            private static byte[] CodeBytes()
            {
                var bytes = new byte[256];
                for (int i = 0; i < 256; i++)
                    bytes[i] = (byte)i;
                return bytes;
            }

            /// <summary>Six capital letters that tell this subset apart (ISO 32000-1, 9.6.4).</summary>
            private static string SubsetTag(int number)
            {
                var tag = new char[6];
                for (int i = 5; i >= 0; i--)
                {
                    tag[i] = (char)('A' + number % 26);
                    number /= 26;
                }
                return new string(tag);
            }

            private static void Embed(PdfFontDescriptor descriptor, RalsaLin.Drawing.Legacy.FontDescriptor metrics, ICollection<int> glyphs, bool cidFont)
            {
                byte[] program;
                try
                {
                    var used = new List<int>(glyphs);
                    if (!used.Contains(0))
                        used.Insert(0, 0);
                    program = metrics.CreateFontSubSet(used, cidFont);
                }
                catch (Exception)
                {
                    // A font whose program cannot be read is named only; the viewer takes its own.
                    return;
                }
                if (program == null || program.Length == 0)
                    return;
                var file = new PdfDictionary();
                file["/Length1"] = new PdfInteger(program.Length);
                file.Stream = new PdfStream(program);
                descriptor["/FontFile2"] = file;
            }

            private static string ToUnicodeMap(SortedDictionary<int, int> glyphs)
            {
                var map = new StringBuilder();
                map.Append("/CIDInit /ProcSet findresource begin\n12 dict begin\nbegincmap\n");
                map.Append("/CIDSystemInfo << /Registry (Adobe) /Ordering (UCS) /Supplement 0 >> def\n");
                map.Append("/CMapName /Adobe-Identity-UCS def\n/CMapType 2 def\n");
                map.Append("1 begincodespacerange\n<0000> <FFFF>\nendcodespacerange\n");
                var entries = new List<KeyValuePair<int, int>>(glyphs);
                for (int start = 0; start < entries.Count; start += 100)
                {
                    int count = Math.Min(100, entries.Count - start);
                    map.Append(count.ToString(CultureInfo.InvariantCulture)).Append(" beginbfchar\n");
                    for (int i = start; i < start + count; i++)
                    {
                        map.Append('<').Append(entries[i].Key.ToString("X4", CultureInfo.InvariantCulture)).Append("> <");
                        foreach (char c in char.ConvertFromUtf32(entries[i].Value))
                            map.Append(((int)c).ToString("X4", CultureInfo.InvariantCulture));
                        map.Append(">\n");
                    }
                    map.Append("endbfchar\n");
                }
                map.Append("endcmap\nCMapName currentdict /CMap defineresource pop\nend\nend\n");
                return map.ToString();
            }
        }

        /// <summary>
        /// Writes the objects reached from the catalog and the information dictionary: every
        /// dictionary is an indirect object (streams must be), arrays and values stand in place.
        /// </summary>
        private sealed class Serializer
        {
            private readonly Stream stream;
            private readonly int version;
            private readonly Dictionary<PdfDictionary, int> numbers = new Dictionary<PdfDictionary, int>();
            private readonly List<PdfDictionary> objects = new List<PdfDictionary>();
            private readonly byte[] id;
            private readonly Encryption encryption;
            private long position;
            private int objectNumber;

            public Serializer(Stream stream, int version, byte[] id, Encryption encryption)
            {
                this.stream = stream;
                this.version = version;
                this.id = id;
                this.encryption = encryption;
            }

            /// <summary>Where the hexadecimal /Contents of a signature starts (its '&lt;').</summary>
            public int ContentsPosition { get; private set; }

            /// <summary>Where the /ByteRange of a signature is to be written.</summary>
            public int ByteRangePosition { get; private set; }

            public void Write(PdfDictionary catalog, PdfDictionary info)
            {
                Write(string.Format(CultureInfo.InvariantCulture, "%PDF-{0}.{1}\n%\u00E2\u00E3\u00CF\u00D3\n", version / 10, version % 10));
                int root = Number(catalog);
                int infoNumber = Number(info);
                int encryptNumber = encryption != null ? Number(encryption.Dictionary) : 0;
                var offsets = new List<long>();
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(position);
                    objectNumber = i + 1;
                    Write(objectNumber.ToString(CultureInfo.InvariantCulture) + " 0 obj\n");
                    if (encryption != null && objects[i] == encryption.Dictionary)
                        Write(encryption.Text);
                    else
                        WriteDictionary(objects[i]);
                    Write("\nendobj\n");
                }
                long crossReference = position;
                var table = new StringBuilder();
                table.Append("xref\n0 ").Append(objects.Count + 1).Append("\n0000000000 65535 f \n");
                foreach (long offset in offsets)
                    table.Append(offset.ToString("D10", CultureInfo.InvariantCulture)).Append(" 00000 n \n");
                string identifier = Hex(id);
                table.Append("trailer\n<< /Size ").Append(objects.Count + 1)
                    .Append(" /Root ").Append(root).Append(" 0 R /Info ").Append(infoNumber).Append(" 0 R");
                if (encryption != null)
                    table.Append(" /Encrypt ").Append(encryptNumber).Append(" 0 R");
                table.Append(" /ID [<").Append(identifier).Append("> <").Append(identifier).Append(">] >>\nstartxref\n")
                    .Append(crossReference.ToString(CultureInfo.InvariantCulture)).Append("\n%%EOF\n");
                Write(table.ToString());
            }

            private int Number(PdfDictionary dictionary)
            {
                if (!numbers.TryGetValue(dictionary, out int number))
                {
                    objects.Add(dictionary);
                    numbers.Add(dictionary, number = objects.Count);
                }
                return number;
            }

            private void WriteDictionary(PdfDictionary dictionary)
            {
                byte[] data = dictionary.Stream?.UnfilteredValue;
                if (data != null && encryption != null)
                    data = encryption.EncryptStream(objectNumber, data);
                if (data != null)
                    dictionary["/Length"] = new PdfInteger(data.Length);
                Write("<<");
                foreach (KeyValuePair<string, PdfItem> entry in dictionary)
                {
                    Write(" " + Name(entry.Key) + " ");
                    WriteItem(entry.Value);
                }
                Write(" >>");
                if (data != null)
                {
                    Write("\nstream\n");
                    stream.Write(data, 0, data.Length);
                    position += data.Length;
                    Write("\nendstream");
                }
            }

            private void WriteItem(PdfItem item)
            {
                switch (item)
                {
                    case PdfDictionary dictionary:
                        Write(Number(dictionary).ToString(CultureInfo.InvariantCulture) + " 0 R");
                        break;
                    case PdfArray array:
                        Write("[");
                        bool first = true;
                        foreach (PdfItem element in array)
                        {
                            if (!first)
                                Write(" ");
                            first = false;
                            WriteItem(element);
                        }
                        Write("]");
                        break;
                    case PdfName name:
                        Write(Name(name.Value));
                        break;
                    case PdfString text when encryption != null:
                        Write("<" + Hex(encryption.EncryptString(objectNumber, StringBytes(text))) + ">");
                        break;
                    case PdfString text:
                        Write(PdfEncoders.ToStringLiteral(text.Value, text.Encoding));
                        break;
                    case PdfReal real:
                        Write(Number(real.Value));
                        break;
                    case ByteRangePlaceholder _:
                        ByteRangePosition = (int)position;
                        Write(new string(' ', ByteRangePlaceholder.Width));
                        break;
                    case ContentsPlaceholder contents:
                        ContentsPosition = (int)position;
                        Write("<" + new string('0', contents.Length * 2) + ">");
                        break;
                    case null:
                        Write("null");
                        break;
                    default:
                        Write(item.ToString());
                        break;
                }
            }

            /// <summary>The bytes of a string as PdfEncoders writes them: UTF-16BE with its mark where one byte does not hold a character.</summary>
            private static byte[] StringBytes(PdfString text)
            {
                string value = text.Value ?? string.Empty;
                bool fitsOneByte = text.Encoding != PdfStringEncoding.Unicode;
                foreach (char c in value)
                    if (c > 0xFF)
                        fitsOneByte = false;
                if (text.Encoding == PdfStringEncoding.WinAnsiEncoding)
                    return PdfEncoders.WinAnsiEncoding.GetBytes(value);
                if (fitsOneByte)
                    return PdfEncoders.RawEncoding.GetBytes(value);
                byte[] unicode = PdfEncoders.RawUnicodeEncoding.GetBytes(value);
                var bytes = new byte[unicode.Length + 2];
                bytes[0] = 0xFE;
                bytes[1] = 0xFF;
                Buffer.BlockCopy(unicode, 0, bytes, 2, unicode.Length);
                return bytes;
            }

            internal static string Hex(byte[] bytes)
            {
                var hex = new StringBuilder(bytes.Length * 2);
                foreach (byte b in bytes)
                    hex.Append(b.ToString("X2", CultureInfo.InvariantCulture));
                return hex.ToString();
            }

            private static string Number(double value)
            {
                if (double.IsNaN(value) || double.IsInfinity(value))
                    return "0";
                return value.ToString("0.#####", CultureInfo.InvariantCulture);
            }

            /// <summary>A name with the characters that may not stand in it written as #xx.</summary>
            private static string Name(string value)
            {
                var name = new StringBuilder("/");
                foreach (byte b in Encoding.UTF8.GetBytes(value.Substring(value.StartsWith("/", StringComparison.Ordinal) ? 1 : 0)))
                {
                    if (b < 0x21 || b > 0x7E || "#()<>[]{}/%".IndexOf((char)b) >= 0)
                        name.Append('#').Append(b.ToString("X2", CultureInfo.InvariantCulture));
                    else
                        name.Append((char)b);
                }
                return name.ToString();
            }

            private void Write(string text)
            {
                byte[] bytes = PdfEncoders.RawEncoding.GetBytes(text);
                stream.Write(bytes, 0, bytes.Length);
                position += bytes.Length;
            }
        }
    }

    internal static class PdfDocumentWriterUtilities
    {
        /// <summary>The save options' permission flags carry the same bits as the file's /P entry.</summary>
        public static PdfUserAccessPermission GetUserAccessPermission(int permissions) => (PdfUserAccessPermission)permissions;

        public static PdfConformanceLevel GetConformanceLevel(int conformanceLevel) => (PdfConformanceLevel)conformanceLevel;

        /// <summary>
        /// The signature settings of a save: where, why and whom to contact, signed by the signer
        /// of the save options. The application and its version name the signing software in the
        /// signature's build properties.
        /// </summary>
        public static PdfDigitalSignatureSettings CreateDigitalSignatureSettings(IPdfDigitalSigner signer, string location, string reason, string contactInfo, string applicationName, string applicationVersion)
        {
            return new PdfDigitalSignatureSettings
            {
                Location = location,
                Reason = reason,
                ContactInfo = contactInfo,
                SignatureHandler = new PdfDocumentWriter.SignerHandler(signer, applicationName, applicationVersion),
            };
        }
    }
}
