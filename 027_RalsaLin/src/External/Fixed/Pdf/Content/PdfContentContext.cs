/*
 * Holds the graphics and text state while one page's content stream is read. The current
 * DrawingState is copy-on-write: setters go through State, which swaps a frozen state for a clone
 * before changing it, while getters read the field directly. PushState and PopState save and
 * restore whole states for q and Q, and GetState passes the current state through the
 * PdfFixedContext's cache before a drawing takes it. The two text matrices live outside
 * DrawingState, so q and Q leave them alone. Font and image names resolve through the page
 * resources and are remembered per name.
 */
using System;
using System.Collections.Generic;
using External.Fixed.Content;
using RalsaLin.Drawing;

namespace External.Fixed.Pdf.Content {
    sealed class PdfContentContext {

        private readonly PdfFixedContext context;
        /// <summary>
        /// The page's resource dictionary; Font, XObject, Properties and ExtGState entries are read
        /// from it.
        /// </summary>
        private readonly Dictionary resources;
        /// <summary>
        /// Per-name caches for this stream; a null result is stored as well, so a missing resource
        /// is looked up once.
        /// </summary>
        private readonly IDictionary<string, Font> fonts = new Dictionary<string, Font>();
        private readonly IDictionary<string, Image> images = new Dictionary<string, Image>();
        /// <summary>
        /// States saved by PushState; the top one is what the next PopState restores.
        /// </summary>
        private readonly Stack<DrawingState> stack = new Stack<DrawingState>();
        private DrawingState state = DrawingState.Default;

        /// <summary>
        /// Text line matrix: the start of the current line, moved by Td, TD, T*, ' and " and
        /// replaced by Tm.
        /// </summary>
        public Matrix TextLineTransform { get; set; }

        /// <summary>
        /// Text matrix: the current glyph position, advanced after each text show.
        /// </summary>
        public Matrix TextTransform { get; set; }

        public PdfContentContext(int? rotate, double mediaBoxWidth, double mediaBoxHeight, PdfFixedContext context, Dictionary resources) {
            // Only a rotation of 90 or 270 changes the starting transform; any other value keeps
            // the default.
            if (rotate == 90) {
                state.Transform = new Matrix(0, -1, 1, 0, 0, -mediaBoxWidth);
            } else if (rotate == 270) {
                state.Transform = new Matrix(0, 1, -1, 0, mediaBoxHeight, 0);
            }
            this.context = context;
            this.resources = resources;
            TextLineTransform = TextTransform = Matrix.Identity;
        }

        /// <summary>
        /// Getters must read the field rather than this property, or every read of a frozen state
        /// would clone it.
        /// </summary>
        private DrawingState State {
            get {
                if (state.IsFrozen) state = state.Clone();
                return state;
            }
        }

        public Matrix Transform {
            get { return state.Transform; }
            set { State.Transform = value; }
        }

        public double LineWidth {
            get { return state.LineWidth; }
            set { State.LineWidth = value; }
        }

        public int LineCap {
            get { return state.LineCap; }
            set { State.LineCap = value; }
        }

        public int LineJoin {
            get { return state.LineJoin; }
            set { State.LineJoin = value; }
        }

        public double MiterLimit {
            get { return state.MiterLimit; }
            set { State.MiterLimit = value; }
        }

        public double[] DashArray {
            get { return state.DashArray; }
            set { State.DashArray = value; }
        }

        public double DashPhase {
            get { return state.DashPhase; }
            set { State.DashPhase = value; }
        }

        public string RenderingIntent {
            get { return state.RenderingIntent; }
            set { State.RenderingIntent = value; }
        }

        public double Flatness {
            get { return state.Flatness; }
            set { State.Flatness = value; }
        }

        public string ColorSpaceStroking {
            get { return state.ColorSpaceStroking; }
            set { State.ColorSpaceStroking = value; }
        }

        public string ColorSpaceNonStroking {
            get { return state.ColorSpaceNonStroking; }
            set { State.ColorSpaceNonStroking = value; }
        }

        public double[] ColorStroking {
            get { return state.ColorStroking; }
            set { State.ColorStroking = value; }
        }

        public double[] ColorNonStroking {
            get { return state.ColorNonStroking; }
            set { State.ColorNonStroking = value; }
        }

        public double TextCharSpace {
            get { return state.TextCharSpace; }
            set { State.TextCharSpace = value; }
        }

        public double TextWordSpace {
            get { return state.TextWordSpace; }
            set { State.TextWordSpace = value; }
        }

        public double TextHorizontalScale {
            get { return state.TextHorizontalScale; }
            set { State.TextHorizontalScale = value; }
        }

        public double TextLeading {
            get { return state.TextLeading; }
            set { State.TextLeading = value; }
        }

        public Font TextFont {
            get { return state.TextFont; }
            set { State.TextFont = value; }
        }

        public double TextFontSize {
            get { return state.TextFontSize; }
            set { State.TextFontSize = value; }
        }

        public int TextRenderMode {
            get { return state.TextRenderMode; }
            set { State.TextRenderMode = value; }
        }

        public double TextRise {
            get { return state.TextRise; }
            set { State.TextRise = value; }
        }

        public bool TextKnockout {
            get { return state.TextKnockout; }
            set { State.TextKnockout = value; }
        }

        public string GetDeviceColorSpace(string colorSpace) {
            return ColorConverter.GetDeviceColorSpace(colorSpace, resources);
        }

        /// <summary>
        /// The drawing being created keeps whatever instance CacheState returns for the current
        /// state.
        /// </summary>
        public DrawingState GetState() {
            return context.CacheState(state);
        }

        /// <summary>
        /// The saved state and the working state become separate objects, so changes after q leave
        /// the saved one untouched.
        /// </summary>
        public void PushState() {
            stack.Push(state);
            state = state.Clone();
        }

        /// <summary>
        /// A Q with nothing saved is ignored and the current state stays.
        /// </summary>
        public void PopState() {
            if (stack.Count > 0) state = stack.Pop();
        }

        /// <summary>
        /// Looks the name up in the resources' Font dictionary on first use; later calls with the
        /// same name return the cached font.
        /// </summary>
        public Font GetFont(string fontResourceName) {
            Font font;
            if (!fonts.TryGetValue(fontResourceName, out font)) fonts.Add(fontResourceName, font = GetFont(resources.GetDictionary("Font").GetDictionary(fontResourceName)));
            return font;
        }

        public Font GetFont(Dictionary fontDictionary) {
            return context.GetFont(fontDictionary);
        }

        /// <summary>
        /// Same caching as GetFont, through the XObject dictionary; the result may be null, which
        /// the reader treats as no image.
        /// </summary>
        public Image GetImage(string imageResourceName) {
            Image image;
            if (!images.TryGetValue(imageResourceName, out image)) images.Add(imageResourceName, image = GetImage(resources.GetDictionary("XObject").GetDictionary(imageResourceName)));
            return image;
        }

        private Image GetImage(Dictionary xObject) {
            return context.GetImage(xObject);
        }

        /// <summary>
        /// The marked-content property operand is either an inline dictionary or a name looked up
        /// in the resources' Properties dictionary; any other value gives null.
        /// </summary>
        public Dictionary GetMarkedProperties(object operand) {
            Dictionary properties = operand as Dictionary;
            if (properties != null) return properties;
            string name = operand as string;
            return name != null ? resources.GetDictionary("Properties").GetDictionary(name) : null;
        }

        public void AddMarkedGroup(int id, MarkedDrawing markedGroup) {
            context.AddMarkedDrawing(id, markedGroup);
        }

        /// <summary>
        /// Applies the named ExtGState entry key by key through the setters, so copy-on-write still
        /// holds; Type and any key not listed are ignored.
        /// </summary>
        public void UpdateDrawingState(string stateName) {
            foreach (DictionaryEntry entry in resources.GetDictionary("ExtGState").GetDictionary(stateName)) {
                switch (entry.Key) {
                    case "LW": LineWidth = PdfContentConvert.ToNumber(entry.Value); break;
                    case "LC": LineCap = PdfContentConvert.ToInteger(entry.Value); break;
                    case "LJ": LineJoin = PdfContentConvert.ToInteger(entry.Value); break;
                    case "ML": MiterLimit = PdfContentConvert.ToNumber(entry.Value); break;
                    // D holds the dash array followed by the phase.
                    case "D": Array dashPattern = (Array)entry.Value; DashArray = PdfContentConvert.ToNumberArray(dashPattern[0]); DashPhase = PdfContentConvert.ToNumber(dashPattern[1]); break;
                    case "RI": RenderingIntent = PdfContentConvert.ToString(entry.Value); break;
                    case "FL": Flatness = PdfContentConvert.ToNumber(entry.Value); break;
                    // Font holds the font dictionary and the size; the dictionary goes straight to
                    // the PdfFixedContext, not through the per-name cache.
                    case "Font": Array font = (Array)entry.Value; TextFont = GetFont((Dictionary)font[0]); TextFontSize = PdfContentConvert.ToNumber(font[1]); break;
                    case "TK": TextKnockout = PdfContentConvert.ToBoolean(entry.Value); break;
                    case "Type": break;
                }
            }
        }
    }
}
