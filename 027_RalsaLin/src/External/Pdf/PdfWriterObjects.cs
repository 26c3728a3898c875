// The objects that the PDF drawing context makes while it draws a page or a form — link
// annotations, fonts with the characters used, transparency states, gradient patterns, forms —
// and the tables and resource dictionaries that name them. The document writer puts them into
// the file.
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using External.Pdf.Drawing;

namespace External.Pdf
{
    /// <summary>A rectangle in default user space, from its lower left to its upper right corner.</summary>
    internal sealed class PdfRectangle
    {
        public PdfRectangle(Rect rect)
        {
            X1 = rect.Left;
            Y1 = rect.Top;
            X2 = rect.Right;
            Y2 = rect.Bottom;
        }

        public double X1 { get; }

        public double Y1 { get; }

        public double X2 { get; }

        public double Y2 { get; }

        public PdfArray ToArray()
        {
            var array = new PdfArray();
            array.Add(new PdfReal(Math.Min(X1, X2)));
            array.Add(new PdfReal(Math.Min(Y1, Y2)));
            array.Add(new PdfReal(Math.Max(X1, X2)));
            array.Add(new PdfReal(Math.Max(Y1, Y2)));
            return array;
        }
    }

    internal static class PdfDictionaryElements
    {
        public static void SetBoolean(this PdfDictionary dictionary, string key, bool value) => dictionary[key] = new PdfBoolean(value);

        /// <summary>The matrix as the six numbers [a b c d e f].</summary>
        public static void SetMatrix(this PdfDictionary dictionary, string key, Matrix matrix)
        {
            var array = new PdfArray();
            foreach (double value in new[] { matrix.M11, matrix.M12, matrix.M21, matrix.M22, matrix.OffsetX, matrix.OffsetY })
                array.Add(new PdfReal(value));
            dictionary[key] = array;
        }
    }

    /// <summary>A link annotation of a page: to a URI, a file or a page of the document.</summary>
    internal sealed class PdfLinkAnnotation : PdfDictionary
    {
        public PdfLinkAnnotation(string path, bool isFile, int pageNumber)
        {
            this["/Type"] = new PdfName("/Annot");
            this["/Subtype"] = new PdfName("/Link");
            Path = path;
            IsFile = isFile;
            PageNumber = pageNumber;
            var border = new PdfArray();
            border.Add(new PdfInteger(0));
            border.Add(new PdfInteger(0));
            border.Add(new PdfInteger(0));
            this["/Border"] = border;
        }

        /// <summary>The URI or file that the link opens; null for a link to a page.</summary>
        public string Path { get; }

        public bool IsFile { get; }

        /// <summary>The page (from 1) that the link goes to when it has no path.</summary>
        public int PageNumber { get; }

        private PdfRectangle rectangle;

        public PdfRectangle Rectangle
        {
            get => rectangle;
            set
            {
                rectangle = value;
                this["/Rect"] = value?.ToArray();
            }
        }
    }

    /// <summary>The font descriptor of a written font: the font program's metrics and glyph map.</summary>
    internal sealed class PdfFontDescriptor : PdfDictionary
    {
        internal readonly RalsaLin.Drawing.Legacy.FontDescriptor descriptor;

        public PdfFontDescriptor(RalsaLin.Drawing.Legacy.FontDescriptor descriptor)
        {
            this.descriptor = descriptor;
            this["/Type"] = new PdfName("/FontDescriptor");
        }
    }

    /// <summary>A font of the document, with the characters drawn in it (for the subset to embed).</summary>
    internal sealed class PdfFont : PdfDictionary
    {
        private readonly SortedSet<int> codePoints = new SortedSet<int>();

        public PdfFont(Win32Font font)
        {
            Font = font;
            FontDescriptor = new PdfFontDescriptor(font.FontDescriptor);
            this["/Type"] = new PdfName("/Font");
            this["/BaseFont"] = new PdfName("/" + (font.BaseFont ?? font.Name).Replace(" ", string.Empty));
        }

        public Win32Font Font { get; }

        public PdfFontDescriptor FontDescriptor { get; }

        /// <summary>The Unicode code points drawn in this font so far.</summary>
        public ICollection<int> CodePoints => codePoints;

        public void AddChars(string text)
        {
            for (int i = 0; i < text.Length; i++)
            {
                int codePoint = char.ConvertToUtf32(text, i);
                codePoints.Add(codePoint);
                if (codePoint >= 0x10000)
                    i++;
            }
        }
    }

    /// <summary>A graphics state that sets the stroking (CA) or non-stroking (ca) opacity.</summary>
    internal sealed class PdfExtGState : PdfDictionary
    {
        public PdfExtGState(double opacity, bool isStroke)
        {
            this["/Type"] = new PdfName("/ExtGState");
            this[isStroke ? "/CA" : "/ca"] = new PdfReal(opacity);
        }
    }

    /// <summary>One graphics state per opacity and kind, shared by the whole document.</summary>
    internal sealed class PdfExtGStateTable
    {
        private readonly Dictionary<double, PdfExtGState> strokeStates = new Dictionary<double, PdfExtGState>();
        private readonly Dictionary<double, PdfExtGState> nonStrokeStates = new Dictionary<double, PdfExtGState>();

        public PdfExtGState GetExtGStateStroke(double opacity) => Get(strokeStates, opacity, true);

        public PdfExtGState GetExtGStateNonStroke(double opacity) => Get(nonStrokeStates, opacity, false);

        private static PdfExtGState Get(Dictionary<double, PdfExtGState> states, double opacity, bool isStroke)
        {
            opacity = Math.Round(Math.Max(0, Math.Min(1, opacity)), 3);
            if (!states.TryGetValue(opacity, out var state))
                states.Add(opacity, state = new PdfExtGState(opacity, isStroke));
            return state;
        }
    }

    /// <summary>An axial shading pattern made from a linear gradient (ISO 32000-1, 8.7.4.5.3).</summary>
    internal sealed class PdfShadingPattern : PdfDictionary
    {
        public PdfShadingPattern(PdfDocument owner)
        {
            Owner = owner;
            this["/Type"] = new PdfName("/Pattern");
            this["/PatternType"] = new PdfInteger(2);
        }

        public PdfDocument Owner { get; }

        public void SetupFromColorSpace(GradientColorSpace colorSpace)
        {
            var shading = new PdfDictionary();
            shading["/ShadingType"] = new PdfInteger(2);
            shading["/ColorSpace"] = new PdfName("/DeviceRGB");
            var coords = new PdfArray();
            var linear = colorSpace as LinearGradientColorSpace;
            Point start = linear?.StartPoint ?? new Point(0, 0), end = linear?.EndPoint ?? new Point(1, 0);
            coords.Add(new PdfReal(start.X));
            coords.Add(new PdfReal(start.Y));
            coords.Add(new PdfReal(end.X));
            coords.Add(new PdfReal(end.Y));
            shading["/Coords"] = coords;
            shading["/Function"] = CreateFunction(colorSpace);
            var extend = new PdfArray();
            extend.Add(new PdfBoolean(true));
            extend.Add(new PdfBoolean(true));
            shading["/Extend"] = extend;
            this["/Shading"] = shading;
            this.SetMatrix("/Matrix", colorSpace.Transform);
        }

        /// <summary>One exponential interpolation between each two stops, stitched together when there are more.</summary>
        private static PdfDictionary CreateFunction(GradientColorSpace colorSpace)
        {
            int count = colorSpace.GradientStopsCount;
            if (count < 2)
            {
                var color = count == 1 ? colorSpace[0].Color : default(RalsaLin.Drawing.Color);
                return CreateInterpolation(color, color);
            }
            if (count == 2)
                return CreateInterpolation(colorSpace[0].Color, colorSpace[1].Color);
            var stitching = new PdfDictionary();
            stitching["/FunctionType"] = new PdfInteger(3);
            stitching["/Domain"] = Numbers(0, 1);
            var functions = new PdfArray();
            var bounds = new PdfArray();
            var encode = new PdfArray();
            for (int i = 0; i < count - 1; i++)
            {
                functions.Add(CreateInterpolation(colorSpace[i].Color, colorSpace[i + 1].Color));
                if (i > 0)
                    bounds.Add(new PdfReal(colorSpace[i].Offset));
                encode.Add(new PdfInteger(0));
                encode.Add(new PdfInteger(1));
            }
            stitching["/Functions"] = functions;
            stitching["/Bounds"] = bounds;
            stitching["/Encode"] = encode;
            return stitching;
        }

        private static PdfDictionary CreateInterpolation(RalsaLin.Drawing.Color from, RalsaLin.Drawing.Color to)
        {
            var function = new PdfDictionary();
            function["/FunctionType"] = new PdfInteger(2);
            function["/Domain"] = Numbers(0, 1);
            function["/C0"] = Rgb(from);
            function["/C1"] = Rgb(to);
            function["/N"] = new PdfInteger(1);
            return function;
        }

        private static PdfArray Rgb(RalsaLin.Drawing.Color color)
        {
            color.TryGetArgb(out _, out byte r, out byte g, out byte b);
            return Numbers(r / 255.0, g / 255.0, b / 255.0);
        }

        private static PdfArray Numbers(params double[] values)
        {
            var array = new PdfArray();
            foreach (double value in values)
                array.Add(new PdfReal(value));
            return array;
        }
    }

    /// <summary>The resources that a content stream names: fonts, XObjects, graphics states, patterns.</summary>
    internal sealed class PdfResources : PdfDictionary
    {
        private readonly Dictionary<object, string> names = new Dictionary<object, string>();
        private int count;

        private string Add(string category, string prefix, PdfItem item, object key)
        {
            if (names.TryGetValue(key, out var name))
                return name;
            name = "/" + prefix + (++count).ToString(CultureInfo.InvariantCulture);
            var entries = this[category] as PdfDictionary;
            if (entries == null)
                this[category] = entries = new PdfDictionary();
            entries[name] = item;
            names.Add(key, name);
            return name;
        }

        public string AddFont(PdfFont font) => Add("/Font", "F", font, font);

        public string AddPattern(PdfShadingPattern pattern) => Add("/Pattern", "Pa", pattern, pattern);

        public string AddExtGState(PdfExtGState state) => Add("/ExtGState", "GS", state, state);

        public string AddForm(PdfDictionary form) => Add("/XObject", "Fm", form, form);

        /// <summary>An image XObject of the document's image table (null where the picture could not be read).</summary>
        public string AddImage(RalsaLin.Drawing.Imaging.Bitmap bitmap, PdfImage image) => Add("/XObject", "Im", (PdfItem)image ?? PdfNull.Value, bitmap);
    }

    internal sealed class PdfDocumentOptions
    {
        /// <summary>The device colour space that solid colours are written in.</summary>
        public SolidColorSpace ColorSpace { get; set; } = RalsaLin.Drawing.ColorSpace.Rgb;
    }

    /// <summary>
    /// The fonts of the document, one per font program and encoding (single-byte or Unicode):
    /// the sizes of a font, and the Unicode copy that each drawn text may make of it, share one.
    /// </summary>
    internal sealed class PdfFontTable
    {
        private readonly Dictionary<KeyValuePair<RalsaLin.Drawing.Legacy.FontDescriptor, bool>, PdfFont> fonts = new Dictionary<KeyValuePair<RalsaLin.Drawing.Legacy.FontDescriptor, bool>, PdfFont>();

        public PdfFont GetFont(Win32Font font)
        {
            var key = new KeyValuePair<RalsaLin.Drawing.Legacy.FontDescriptor, bool>(font.FontDescriptor, font.Unicode);
            if (!fonts.TryGetValue(key, out var result))
                fonts.Add(key, result = new PdfFont(font));
            return result;
        }

        public ICollection<PdfFont> Fonts => fonts.Values;
    }

    /// <summary>The form XObjects of the document.</summary>
    internal sealed class PdfFormTable
    {
        private readonly List<PdfDrawingImage> forms = new List<PdfDrawingImage>();

        public PdfDictionary GetForm(PdfDrawingImage image)
        {
            if (!forms.Contains(image))
                forms.Add(image);
            return image.PdfForm;
        }

        public IList<PdfDrawingImage> Forms => forms;
    }
}
