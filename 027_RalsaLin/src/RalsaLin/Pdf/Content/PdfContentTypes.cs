// Beside the fill format (PdfContentResource.cs) and the image content (PdfImageContent.cs), which
// they mirror.
using System;
using RalsaLin.Pdf.Content.Patterns;

namespace RalsaLin.Pdf.Content
{
    /// <summary>A shading painted over the current clip (the 'sh' operator).</summary>
    internal sealed class PdfShadingContent : PdfVisualContentElement
    {
        internal PdfShading shading;

        internal PdfShadingContent(PdfContentElementCollection collection, PdfContentFormatData formatData, PdfShading shading) : base(collection, formatData)
        {
            this.shading = shading;
        }

        public override PdfContentElementType ElementType => PdfContentElementType.Shading;

        /// <summary>A shading paints the whole clip: its bounds are those of the unit square it is transformed with.</summary>
        public override PdfQuad Bounds
        {
            get
            {
                PdfQuad result = new(new(0, 0), new(1, 0), new(1, 1), new(0, 1));
                transform.Transform(ref result);
                return result;
            }
        }

        internal override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.TransparencyGroupAlphaConstant | PdfContentFormatTypes.SoftMask;

        public PdfShading Shading => shading;

        private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context)
        {
            PdfShadingContent result = new(collection, PdfContentFormatData.Initial, context is null ? shading : shading.CloneIfNeeded(context.DestinationDocument));
            result.CloneMembers(this, context);
            return result;
        }
    }

    /// <summary>How the paths of a content element are stroked; read from and written to its format provider.</summary>
    sealed class PdfStrokeFormat
    {
        private readonly IPdfContentFormatProvider provider;

        internal PdfStrokeFormat(IPdfContentFormatProvider provider) => this.provider = provider;

        public bool IsApplied
        {
            get => provider.StrokeIsApplied;
            set => provider.StrokeIsApplied = value;
        }

        public PdfColor Color
        {
            get => provider.StrokeColor;
            set => provider.StrokeColor = value.CloneIfNeeded(provider);
        }

        public double Opacity
        {
            get => provider.StrokeOpacity;
            set
            {
                if (!(value >= 0) || !(value <= 1))
                    throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 1));
                provider.StrokeOpacity = value;
            }
        }

        public double Width
        {
            get => provider.StrokeWidth;
            set
            {
                if (!(value >= 0))
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                provider.StrokeWidth = value;
            }
        }

        public PdfLineCap LineCap
        {
            get => provider.StrokeLineCap;
            set => provider.StrokeLineCap = value;
        }

        public PdfLineJoin LineJoin
        {
            get => provider.StrokeLineJoin;
            set => provider.StrokeLineJoin = value;
        }

        public double MiterLimit
        {
            get => provider.StrokeMiterLimit;
            set => provider.StrokeMiterLimit = value;
        }

        public PdfLineDashPattern DashPattern
        {
            get => provider.StrokeDashPattern;
            set => provider.StrokeDashPattern = value;
        }

        public bool IsAdjusted
        {
            get => provider.StrokeIsAdjusted;
            set => provider.StrokeIsAdjusted = value;
        }

        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider strokeFormatProvider)
        {
            PdfStrokeFormatData data;
            if (strokeFormatProvider != null)
            {
                provider.StrokeIsApplied = strokeFormatProvider.StrokeIsApplied;
                var document = provider.Document;
                var srcDocument = strokeFormatProvider.Document;
                data = (object)document != (object)srcDocument ? strokeFormatProvider.FormatData.Stroke.Clone(document.BeginClone(srcDocument))
                    : PdfFormatHelper.GetCachedStrokeFormatData(strokeFormatProvider);
                // As for the fill, an alpha-source alpha is inverted, on a copy of sealed data.
                if (strokeFormatProvider.FormatData.DeviceIndependent.AlphaSource)
                {
                    if (data.IsSealed)
                        data = data.Clone(null);

                    data.Alpha = 1 - data.Alpha;
                }
            }
            else
                data = PdfStrokeFormatData.Initial;

            provider.StrokeData = data;
        }

        internal static void SetData(IPdfContentFormatProvider provider, PdfStrokeFormat strokeFormat) => SetData(provider, strokeFormat != null ? strokeFormat.provider : null);
    }
}
