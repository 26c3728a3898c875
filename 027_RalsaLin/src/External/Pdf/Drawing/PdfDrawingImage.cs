// A drawing recorded as a form XObject of the PDF document, drawn on by its own PDF drawing context
// and then placed like an image.
using System.IO;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;

namespace External.Pdf.Drawing
{
    internal sealed class PdfDrawingImage : Image, IImageSource, IPdfDrawingContextTargetSurface
    {
        public PdfDrawingImage(PdfDocument owner, Size size)
        {
            Owner = owner;
            this.size = size;
            PdfForm = new PdfDictionary();
            PdfForm["/Type"] = new PdfName("/XObject");
            PdfForm["/Subtype"] = new PdfName("/Form");
            PdfForm["/BBox"] = new PdfRectangle(new Rect(0, 0, size.Width, size.Height)).ToArray();
            PdfForm["/Resources"] = Resources;
        }

        /// <summary>The form XObject; its stream holds the content once the drawing context is closed.</summary>
        public PdfDictionary PdfForm { get; }

        public PdfDocument Owner { get; }

        private readonly Size size;

        Size IPdfDrawingContextTargetSurface.Size => size;

        public override double PointWidth => size.Width;

        public override double PointHeight => size.Height;

        public PdfResources Resources { get; } = new PdfResources();

        public int Rotate => 0;

        public TrimMargins TrimMargins => null;

        public PdfDrawingContext DrawingContext { get; set; }

        public bool TransparencyUsed { get; set; }

        /// <summary>A form has no annotations, so no links.</summary>
        public bool CanAddLink => false;

        public PdfLinkAnnotation AddLink(string path, bool isFile, int pageNumber) => null;

        public void BeginDrawing()
        {
        }

        public void CreateStream(byte[] content)
        {
            PdfForm.Stream = new PdfStream(content);
        }

        public void Close()
        {
            DrawingContext = null;
        }

        public string GetFontName(Win32Font font, out PdfFont realizedFont)
        {
            realizedFont = Owner.FontTable.GetFont(font);
            return Resources.AddFont(realizedFont);
        }

        public string GetImageName(Bitmap bitmap) => Resources.AddImage(bitmap, Owner.ImageTable.GetImage(bitmap));

        public string GetFormName(PdfDrawingImage image) => Resources.AddForm(Owner.FormTable.GetForm(image));

        #region IImageSource

        object IImageSource.DataKey => this;

        /// <summary>A vector drawing, as a metafile is; it has no encoded data.</summary>
        ImageFormat IImageSource.DataFormat => ImageFormat.Emf;

        Stream IImageSource.DataStream => null;

        public double Width => size.Width;

        public double Height => size.Height;

        public double Dpi => 72;

        #endregion
    }
}
