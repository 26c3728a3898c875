/*
 * Keeps drawing state while content is interpreted. It holds a current DrawingState with a stack
 * for saved states, text line and text matrices, and font and image caches keyed by string, all
 * tied to one PdfFixedContext and one resources Dictionary. Public properties expose graphics
 * parameters such as transform, line style, dash pattern, color spaces and colors, and text
 * parameters such as spacing, font, size, render mode and rise. Resource lookups go through
 * GetFont, GetImage and GetMarkedProperties, and named state updates go through
 * UpdateDrawingState.
 */
namespace External.Pdf.Fixed.Content
{
    using System.Collections.Generic;
    using External.Fixed.Content;

    #region Content.PdfContentContext
    internal sealed class PdfContentContext
    {
        static PdfContentContext()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
        }

        private readonly IDictionary<string, Font> fonts;
        private readonly IDictionary<string, Image> images;
        /// <summary>
        /// Saved DrawingState values for PushState and PopState; the state field below holds the
        /// current one.
        /// </summary>
        private readonly Stack<DrawingState> stack;
        private readonly PdfFixedContext context;
        private readonly Dictionary resources;
        private DrawingState state;
        /// <summary>
        /// The text line and text matrices are fields of this context, kept separate from the
        /// DrawingState object.
        /// </summary>
        private Matrix textLineTransform;
        private Matrix textTransform;

    #region Constructors
        public PdfContentContext(PdfFixedContext context, Dictionary resources)
        {
        }
    #endregion

    #region Content properties
    #region Graphics State

        /// <summary>
        /// Private; outside code reaches the current state through GetState.
        /// </summary>
        private DrawingState State => default(DrawingState);

        public Matrix Transform
        {
            get { return default(Matrix); }
            set {}
        }

        public double LineWidth
        {
            get { return default(double); }
            set {}
        }

        public int LineCap
        {
            get { return default(int); }
            set {}
        }

        public int LineJoin
        {
            get { return default(int); }
            set {}
        }

        public double MiterLimit
        {
            get { return default(double); }
            set {}
        }

        /// <summary>
        /// DashArray and DashPhase together describe the dash pattern.
        /// </summary>
        public double[] DashArray
        {
            get { return default(double[]); }
            set {}
        }

        public double DashPhase
        {
            get { return default(double); }
            set {}
        }

        public string RenderingIntent
        {
            get { return default(string); }
            set {}
        }

        public double Flatness
        {
            get { return default(double); }
            set {}
        }

        /// <summary>
        /// Stroking and non-stroking color spaces and colors are kept apart so that lines and fills
        /// can use different colors.
        /// </summary>
        public string ColorSpaceStroking
        {
            get { return default(string); }
            set {}
        }

        public string ColorSpaceNonStroking
        {
            get { return default(string); }
            set {}
        }

        public double[] ColorStroking
        {
            get { return default(double[]); }
            set {}
        }

        public double[] ColorNonStroking
        {
            get { return default(double[]); }
            set {}
        }

        /// <summary>
        /// The text settings from here on belong to the same set of drawing parameters as the line
        /// and color settings above.
        /// </summary>
        public double TextCharSpace
        {
            get { return default(double); }
            set {}
        }

        public double TextWordSpace
        {
            get { return default(double); }
            set {}
        }

        public double TextHorizontalScale
        {
            get { return default(double); }
            set {}
        }

        public double TextLeading
        {
            get { return default(double); }
            set {}
        }

        public Font TextFont
        {
            get { return default(Font); }
            set {}
        }

        public double TextFontSize
        {
            get { return default(double); }
            set {}
        }

        public int TextRenderMode
        {
            get { return default(int); }
            set {}
        }

        public double TextRise
        {
            get { return default(double); }
            set {}
        }

        public bool TextKnockout
        {
            get { return true; }
            set {}
        }

        public Matrix TextLineTransform
        {
            get { return default(Matrix); }
            set {}
        }

        public Matrix TextTransform
        {
            get { return default(Matrix); }
            set {}
        }

    #endregion
    #region Color Spaces

        /// <summary>
        /// The context holds its own resources Dictionary, so this one-argument form has what the
        /// two-argument ColorConverter.GetDeviceColorSpace requires.
        /// </summary>
        public string GetDeviceColorSpace(string colorSpace)
        {
            return default(string);
        }
    #endregion
    #endregion

    #region BeginIn interface
        public DrawingState GetState()
        {
            return default(DrawingState);
        }

        public void PushState()
        {}

        public void PopState()
        {}

        /// <summary>
        /// Fonts can be looked up by resource name or taken directly from a font Dictionary.
        /// </summary>
        public Font GetFont(string fontResourceName)
        {
            return default(Font);
        }

        public Font GetFont(Dictionary fontDictionary)
        {
            return default(Font);
        }

        public Image GetImage(string imageResourceName)
        {
            return default(Image);
        }

        /// <summary>
        /// Unlike GetFont, the Dictionary overload of GetImage is private, so outside code looks up
        /// images only by name.
        /// </summary>
        private Image GetImage(Dictionary xObject)
        {
            return default(Image);
        }

        /// <summary>
        /// Takes an untyped operand and yields a Dictionary of properties.
        /// </summary>
        public Dictionary GetMarkedProperties(object operand)
        {
            return default(Dictionary);
        }

        /// <summary>
        /// Records a MarkedDrawing under an integer id.
        /// </summary>
        public void AddMarkedGroup(int id, MarkedDrawing markedGroup)
        {}

        public void UpdateDrawingState(string stateName)
        {}
    #endregion
    }

    #endregion
}
