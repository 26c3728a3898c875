/*
 * Base for markup annotations that adds author (T), subject (Subj) and intent (IT) on top of
 * PdfAnnotation. Intent falls back from IT to the Subtype entry and then to S. SetBoundsPadding
 * validates an inner padding, stores it as an array, and notifies the appearance. It can also move
 * Bounds so that the inner rectangle stays put. Cloning copies these entries after the base
 * members.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Annotations
{
internal abstract class PdfMarkupAnnotation: PdfAnnotation
{
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo TEntryInfo=new PdfDictionaryEntryInfo("T",
PdfValueTypes.String,
399,
PdfVersion.PDF_1_1);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo SubjEntryInfo=new PdfDictionaryEntryInfo("Subj",
PdfValueTypes.String,
400,
PdfVersion.PDF_1_5);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo ITEntryInfo=new PdfDictionaryEntryInfo("IT",
PdfValueTypes.Name,
400,
PdfVersion.PDF_1_6);


private protected PdfMarkupAnnotation(PdfDictionary dictionary): base(dictionary)
{
}


public string Author
{
get
{
return dictionary[TEntryInfo]?.ToString();
}
set
{
dictionary[TEntryInfo]=PdfString.CreateOrNull(value);
}
}

public string Subject
{
get
{
return dictionary[SubjEntryInfo]?.ToString();
}
set
{
dictionary[SubjEntryInfo]=PdfString.CreateOrNull(value);
}
}

public PdfMarkupAnnotationIntent Intent
{
get
{
// The first entry that is present wins; each cast assumes that entry holds a name.
PdfName intent=(PdfName)dictionary[ITEntryInfo]??(PdfName)dictionary[PdfDictionary.SubtypeEntryInfo]??(PdfName)dictionary[PdfDictionary.SEntryInfo];

PdfMarkupAnnotationIntentAdobe? adobeIntent=PdfEnum.GetEnum<PdfMarkupAnnotationIntentAdobe>(intent);

if(adobeIntent.HasValue)
{
// A name known to the Adobe enum is converted to the general enum by its numeric value.
return (PdfMarkupAnnotationIntent)adobeIntent.Value;
}

// A name that neither enum recognises, or no name at all, yields the enum's default value.
return PdfEnum.GetEnum<PdfMarkupAnnotationIntent>(intent).GetValueOrDefault();
}
internal set
{
PdfName intent=PdfEnum.GetName(value);

// When the intent matches Subtype (or S), IT is removed, since the getter's fallback already
// returns that value.
if(intent.Equals((PdfName)dictionary[PdfDictionary.SubtypeEntryInfo]??(PdfName)dictionary[PdfDictionary.SEntryInfo]))
{
intent=null;
}

dictionary[ITEntryInfo]=intent;
}
}


private protected void SetBoundsPadding(PdfDictionaryEntryInfo rdEntryInfo, PdfPadding value, bool updateBounds=false)
{
// The current padding is read from the array first; an unchanged value returns without writing or
// notifying.
PdfPadding padding=PdfPadding.FromArray(dictionary.GetValue<PdfArray>(rdEntryInfo));

if(value!=padding)
{
if(value.Left<0||value.Bottom<0||value.Right<0||value.Top<0)
{
throw new ArgumentException("All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.",
nameof(value));
}

PdfRectangle bounds=Bounds;

// Example: bounds 100 wide with left 30 and right 70 sum to 100, which is not below the width, so
// the value is rejected.
if(value.Left+value.Right>=bounds.Width||value.Bottom+value.Top>=bounds.Height)
{
throw new ArgumentException("All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.",
nameof(value));
}

// The array is stored before OnChanged, so the appearance sees the new padding.
dictionary[rdEntryInfo]=value.ToArray();
Appearance.OnChanged();

if(updateBounds)
{
// Each edge moves by the change in padding, so the inner rectangle stays fixed. Example: Left 50,
// old left padding 5, new 10 gives a new Left of 45.
SetBounds(bounds.Left+padding.Left-value.Left, bounds.Bottom+padding.Bottom-value.Bottom, bounds.Right-padding.Right+value.Right, bounds.Top-padding.Top+value.Top);
}
}
}


internal override void CloneMembers(PdfAnnotation source)
{
base.CloneMembers(source);

CloneMembers((PdfMarkupAnnotation)source);
}

private void CloneMembers(PdfMarkupAnnotation source)
{
Author=source.Author;

Subject=source.Subject;

// IT is copied raw, so the source's explicit intent survives even when it matches the clone's
// subtype.
dictionary[ITEntryInfo]=source.dictionary[ITEntryInfo];
}
}
}
