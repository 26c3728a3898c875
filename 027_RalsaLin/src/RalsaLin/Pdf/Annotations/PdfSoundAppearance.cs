/*
 * Holds a sound annotation's icon, colour and opacity. UpdateCore rebuilds the normal appearance
 * from the icon's named form, tinted by Color (white if unset), and makes it transparent when
 * Opacity is not 1. Changing Icon resizes the annotation to that icon's size, keeping its top-left
 * corner, and calls OnChanged.
 */
using RalsaLin.Pdf.Content;
using System.Diagnostics;

namespace RalsaLin.Pdf.Annotations
{
internal sealed class PdfSoundAppearance: PdfAppearance
{
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private readonly PdfSoundAnnotation annotation;


internal PdfSoundAppearance(PdfSoundAnnotation annotation): base(annotation.Dictionary)
{
this.annotation=annotation;
}


public PdfSoundIcon Icon
{
get
{
return annotation.Name;
}
set
{
if(value!=Icon)
{
annotation.Name=value;

PdfRectangle bounds=annotation.Bounds;
PdfSize size=PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(value));
// Left and Top stay fixed and Bottom moves. Example: Top 700 with an icon 20 high gives Bottom
// 680.
annotation.Bounds=PdfRectangle.Create(bounds.Left, bounds.Top-size.Height, size);

OnChanged();
}
}
}

public PdfColor? Color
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

public double Opacity
{
get
{
return StrokeOpacityCore;
}
set
{
StrokeOpacityCore=value;
}
}


private protected override void UpdateCore()
{
PdfSoundIcon icon=Icon;
PdfDocument document=Document;

// With icon value 0 or no document, nothing is cleared or set, so the existing appearance stays.
if(icon!=0&&document!=null)
{
Clear();

PdfAppearanceName appearanceName=PdfAppearanceNames.ToName(icon);

PdfForm appearance=PdfAppearanceNames.GetAppearance(appearanceName, document, Color??PdfColors.White, PdfAppearanceTrigger.Normal, true);

double opacity=Opacity;

// Only a non-opaque value wraps the form, so an opacity of 1 keeps the shared icon form as it is.
if(opacity!=1)
{
appearance=PdfAppearanceNames.ToTransparentAppearance(appearance, opacity);
}

Set(appearance);
}
}
}
}
