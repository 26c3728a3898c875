/*
 * Exposes a link's border width, style, dash pattern and colour as pass-throughs to the base
 * appearance properties on the annotation's dictionary. UpdateCore does nothing, so updates build
 * no appearance content here.
 */
using RalsaLin.Pdf.Content;

namespace RalsaLin.Pdf.Annotations
{
internal sealed class PdfLinkAppearance: PdfAppearance
{
internal PdfLinkAppearance(PdfLinkAnnotation annotation): base(annotation.Dictionary)
{
}


private protected override void UpdateCore()
{
}


public double BorderWidth
{
get
{
return BorderWidthCore;
}
set
{
BorderWidthCore=value;
}
}

public PdfBorderStyle BorderStyle
{
get
{
return BorderStyleCore;
}
set
{
BorderStyleCore=value;
}
}

public PdfLineDashPattern BorderDashPattern
{
get
{
return BorderDashPatternCore;
}
set
{
BorderDashPatternCore=value;
}
}

public PdfColor? BorderColor
{
get
{
return ColorCore;
}
set
{
ColorCore=value;
}
}
}
}
