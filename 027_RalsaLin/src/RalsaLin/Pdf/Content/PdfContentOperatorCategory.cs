/*
 * Groups content operators into sixteen categories numbered 0 to 15; IPdfContentOperationInfo
 * reports one through its Category property.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal enum PdfContentOperatorCategory
	{
        GeneralGraphicsState,
	    SpecialGraphicsState,
        PathConstruction,
        PathPainting,
        ClippingPaths,
        TextObjects,
        TextState,
        TextPositioning,
        TextShowing,
        Type3Fonts,
        Color,
        ShadingPatterns,
        InlineImages,
        XObjects,
        MarkedContent,
        Compatibility
	}
}
