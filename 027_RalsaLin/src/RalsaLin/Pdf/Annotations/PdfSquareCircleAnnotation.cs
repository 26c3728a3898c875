/*
 * One class serves whatever annotation type it is given. Create takes the type from its caller,
 * and the registered factory reads it from the dictionary. Create sets the type before Initialize,
 * because Initialize here only sets bounds. BoundsPadding reads and writes the RD array through
 * SetBoundsPadding without moving Bounds, and RectangleDifference exposes the same array as a
 * rectangle. Cloning passes the source's type to Create and copies the description and padding.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.ComponentModel;
using System.Diagnostics;

namespace RalsaLin.Pdf.Annotations
{
internal sealed class PdfSquareCircleAnnotation: PdfMarkupAnnotation
{
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
internal static readonly PdfDictionaryEntryInfo RDEntryInfo=new PdfDictionaryEntryInfo("RD",
PdfValueTypes.Array,
410,
PdfVersion.PDF_1_5);


[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private PdfSquareCircleAppearance appearance;


internal static PdfSquareCircleAnnotation Create(PdfRectangle bounds, PdfAnnotationType annotationType)
{
PdfSquareCircleAnnotation annotation=new PdfSquareCircleAnnotation(PdfDictionary.Create(), annotationType);

// The type must be written here, because Initialize in this class only sets the bounds.
annotation.SetAnnotationType(annotationType);
annotation.Initialize(bounds);

return annotation;
}

static PdfSquareCircleAnnotation()
{
PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfSquareCircleAnnotation>(dictionary => new PdfSquareCircleAnnotation(dictionary, PdfAnnotation.GetAnnotationType(dictionary))));
}

private PdfSquareCircleAnnotation(PdfDictionary dictionary, PdfAnnotationType annotationType): base(dictionary)
{
// A getter-only property assigned once, so the type cannot change after construction.
AnnotationType=annotationType;
}


private protected override void Initialize(PdfRectangle bounds)
{
InitializeBounds(bounds);
}


public override PdfAnnotationType AnnotationType
{
get;
}

public PdfSquareCircleAppearance Appearance
{
get
{
return appearance??(appearance=new PdfSquareCircleAppearance(this));
}
}

private protected override PdfAppearance AppearanceCore
{
get
{
return Appearance;
}
}

public string Description
{
get
{
return Contents;
}
set
{
Contents=value;
}
}

[Obsolete("Use BoundsPadding property instead.")]
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
[EditorBrowsable(EditorBrowsableState.Never)]
public PdfRectangle RectangleDifference
{
get
{
// The RD array is wrapped as a rectangle attached to the array; an absent entry gives null.
return dictionary.GetValue<PdfArray>(RDEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
}
set
{
// A rectangle's source array is stored; null removes RD.
dictionary[RDEntryInfo]=value!=null ? value.Source.AsSettable(false) : null;
}
}

public PdfPadding BoundsPadding
{
get
{
return PdfPadding.FromArray(dictionary.GetValue<PdfArray>(RDEntryInfo));
}
set
{
// Validation is left to SetBoundsPadding, and updateBounds stays false, so Bounds never moves
// here.
SetBoundsPadding(RDEntryInfo, value);
}
}


internal override PdfAnnotation CreateClone(PdfRectangle bounds)
{
return Create(bounds, AnnotationType);
}

internal override void CloneMembers(PdfAnnotation source)
{
base.CloneMembers(source);

CloneMembers((PdfSquareCircleAnnotation)source);
}

private void CloneMembers(PdfSquareCircleAnnotation source)
{
Description=source.Description;
// The padding is checked against the clone's bounds, which CreateClone set, so padding that does
// not fit those bounds throws.
BoundsPadding=source.BoundsPadding;
}
}
}
