/*
 * Wraps a sound annotation that has a required Sound stream, an icon Name, and a description kept
 * in Contents. New annotations go through Create and Initialize; existing dictionaries use the
 * registered factory. The default icon, Sound, is stored as no Name entry. Cloning copies the
 * description, the icon and the stream. The stream is shared within one document and cloned
 * through the target's clone context across documents.
 */
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Pdf.Annotations
{
internal sealed class PdfSoundAnnotation: PdfMarkupAnnotation
{
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo SoundEntryInfo=new PdfDictionaryEntryInfo("Sound",
PdfValueTypes.Stream,
415,
PdfVersion.PDF_1_0,
PdfValueOptions.Required);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo NameEntryInfo=new PdfDictionaryEntryInfo("Name",
PdfValueTypes.Name,
415,
PdfVersion.PDF_1_0);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
internal static readonly PdfDictionaryEntryInfo SoundREntryInfo=new PdfDictionaryEntryInfo("R",
PdfValueTypes.Number,
514,
PdfVersion.PDF_1_0,
PdfValueOptions.Required);

[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private PdfSoundAppearance appearance;


/// <summary>
/// Initialize writes the Sound type and the bounds into the fresh dictionary, so it must run before
/// the annotation is used.
/// </summary>
internal static PdfSoundAnnotation Create(PdfRectangle bounds)
{
PdfSoundAnnotation annotation=new PdfSoundAnnotation(PdfDictionary.Create());

annotation.Initialize(bounds);

return annotation;
}

static PdfSoundAnnotation()
{
PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfSoundAnnotation>(dictionary => new PdfSoundAnnotation(dictionary)));
}

private PdfSoundAnnotation(PdfDictionary dictionary): base(dictionary)
{
}


private protected override void Initialize(PdfRectangle bounds)
{
SetAnnotationType(PdfAnnotationType.Sound);
InitializeBounds(bounds);
}


public override PdfAnnotationType AnnotationType
{
get
{
return PdfAnnotationType.Sound;
}
}

public PdfSoundAppearance Appearance
{
get
{
return appearance??(appearance=new PdfSoundAppearance(this));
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

internal PdfStream Sound
{
get
{
return(PdfStream)dictionary[SoundEntryInfo];
}
set
{
// The entry receives value.IndirectParent rather than the stream object; null is passed through
// for a null value.
dictionary[SoundEntryInfo]=value?.IndirectParent;
}
}

[DebuggerBrowsable(DebuggerBrowsableState.Never)]
internal PdfSoundIcon Name
{
get
{
return PdfEnum.GetEnum<PdfSoundIcon>(dictionary.GetValue<PdfName>(NameEntryInfo))??PdfSoundIcon.Sound;
}
set
{
// Sound is the value reported when Name is absent, so it is stored by removing the entry.
dictionary[NameEntryInfo]=(value!=PdfSoundIcon.Sound ? PdfEnum.GetName(value) : null);
}
}


internal override PdfAnnotation CreateClone(PdfRectangle bounds)
{
return Create(bounds);
}

internal override void CloneMembers(PdfAnnotation source)
{
base.CloneMembers(source);

CloneMembers((PdfSoundAnnotation)source);
}

private void CloneMembers(PdfSoundAnnotation source)
{
Description=source.Description;

PdfStream sound=source.Sound;

// Within one document the source stream is stored again; otherwise it is cloned into the target
// document, and null stays null.
if(ReferenceEquals(Document, source.Document))
{
Sound=(PdfStream)sound?.AsSettable(true);
}

else
{
Sound=sound!=null ? (PdfStream)Document.cloneContext.GetOrClone(sound) : null;
}

// The raw Name entry is copied, so an absent entry stays absent in the clone.
dictionary[NameEntryInfo]=source.dictionary[NameEntryInfo];
}
}
}
