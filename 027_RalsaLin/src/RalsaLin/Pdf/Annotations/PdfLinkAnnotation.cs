/*
 * Wraps a link annotation dictionary whose target is either a destination (Dest) or an action
 * chain (A). Destination, DestinationName and IPdfActionProvider.First remove the other entry when
 * given a non-null value. New links come from Create, which makes an empty dictionary and runs
 * Initialize. Existing dictionaries are wrapped through the factory registered in the static
 * constructor. Appearance, Actions and Quads are built on first access and cached. Cloning runs
 * CreateClone and then CloneMembers, which copies highlight mode, quad points and the destination
 * or actions, using the target document's clone context when the documents differ.
 */
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Annotations
{
internal sealed class PdfLinkAnnotation: PdfAnnotation,IPdfActionProvider,IPdfDestinationOrActionsProvider
{
/// <summary>
/// Entry descriptors used as indexer keys on dictionary; each pairs a key with the value types it
/// may hold and a PDF version.
/// </summary>
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo AEntryInfo=new PdfDictionaryEntryInfo("A",
PdfValueTypes.Dictionary,
402,
PdfVersion.PDF_1_1);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo DestEntryInfo=new PdfDictionaryEntryInfo("Dest",
PdfValueTypes.Name|PdfValueTypes.String|PdfValueTypes.Array,
403,
PdfVersion.PDF_1_0);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo HEntryInfo=new PdfDictionaryEntryInfo("H",
PdfValueTypes.Name,
403,
PdfVersion.PDF_1_2);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo PAEntryInfo=new PdfDictionaryEntryInfo("PA",
PdfValueTypes.Dictionary,
403,
PdfVersion.PDF_1_3);
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private static readonly PdfDictionaryEntryInfo QuadPointsEntryInfo=new PdfDictionaryEntryInfo("QuadPoints",
PdfValueTypes.Array,
403,
PdfVersion.PDF_1_6);

/// <summary>
/// Cached wrappers, null until their property is first read; each is built once per annotation
/// instance.
/// </summary>
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private PdfLinkAppearance appearance;
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private PdfActionCollection actions;
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
private PdfQuadCollection quads;


/// <summary>
/// Initialize must follow construction, because it writes the Link type and the bounds into the new
/// empty dictionary.
/// </summary>
internal static PdfLinkAnnotation Create(PdfRectangle bounds)
{
PdfLinkAnnotation annotation=new PdfLinkAnnotation(PdfDictionary.Create());

annotation.Initialize(bounds);

return annotation;
}

static PdfLinkAnnotation()
{
// Registers a factory so that an existing dictionary can be wrapped as a PdfLinkAnnotation through
// the private constructor.
PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfLinkAnnotation>(dictionary => new PdfLinkAnnotation(dictionary)));
}

private PdfLinkAnnotation(PdfDictionary dictionary): base(dictionary)
{
}


private protected override void Initialize(PdfRectangle bounds)
{
SetAnnotationType(PdfAnnotationType.Link);
InitializeBounds(bounds);
}


public override PdfAnnotationType AnnotationType
{
get
{
return PdfAnnotationType.Link;
}
}

public PdfLinkAppearance Appearance
{
get
{
return appearance??(appearance=new PdfLinkAppearance(this));
}
}

private protected override PdfAppearance AppearanceCore
{
get
{
return Appearance;
}
}

public PdfDestination Destination
{
get
{
// A name or string is a named destination and is resolved against Document; an array is an
// explicit destination. An absent entry or any other type gives null.
PdfBasicObject destEntry=dictionary[DestEntryInfo];

switch(destEntry?.ObjectType)
{
case PdfBasicObjectType.Name:
case PdfBasicObjectType.String:
return PdfDestination.FromNameOrString(destEntry, Document);

case PdfBasicObjectType.Array:
return PdfDestination.FromArray((PdfArray)destEntry);
}

return null;
}
set
{
if(value!=null)
{
// A non-null destination removes A, so the link keeps a single target; assigning null removes only
// Dest and leaves A as it was.
dictionary[DestEntryInfo]=value.array.AsSettable(true);
dictionary[AEntryInfo]=null;
}

else dictionary[DestEntryInfo]=null;
}
}

public string DestinationName
{
get
{
// Only name and string forms have a name; an explicit array destination reads as null here even
// though Destination returns it.
PdfBasicObject destEntry=dictionary[DestEntryInfo];

switch(destEntry?.ObjectType)
{
case PdfBasicObjectType.Name:
return destEntry.ToString();

case PdfBasicObjectType.String:
return ((PdfString)destEntry).ToString(PdfEncoding.Byte);
}

return null;
}
set
{
if(value!=null)
{
// The name is written as a byte-encoded literal string rather than a name object; like the
// Destination setter, it removes A.
dictionary[DestEntryInfo]=PdfString.Create(value, PdfEncoding.Byte, PdfStringForm.Literal);
dictionary[AEntryInfo]=null;
}

else dictionary[DestEntryInfo]=null;
}
}

public PdfDestination SetDestination(PdfPage page, PdfDestinationViewType viewType, params double?[] parameters)
{
// Page and view are set before the assignment below, and going through the Destination setter also
// removes any A entry.
PdfDestination destination=PdfDestination.Create();

destination.Page=page;
destination.SetView(viewType, parameters);

Destination=destination;

return destination;
}

/// <summary>
/// Reads A directly, so the cast fails if A holds a non-dictionary. A non-null value removes Dest,
/// and null removes only A.
/// </summary>
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
PdfDictionary IPdfActionProvider.First
{
get
{
return(PdfDictionary)dictionary[AEntryInfo];
}
set
{
dictionary[AEntryInfo]=value?.AsSettable(false);

if(value!=null)
{
dictionary[DestEntryInfo]=null;
}
}
}

/// <summary>
/// These raw accessors write the entry as given and, unlike the public setters, do not touch the
/// other entry.
/// </summary>
[DebuggerBrowsable(DebuggerBrowsableState.Never)]
PdfBasicObject IPdfDestinationOrActionsProvider.DestEntry
{
get
{
return dictionary[DestEntryInfo];
}
set
{
dictionary[DestEntryInfo]=value;
}
}

[DebuggerBrowsable(DebuggerBrowsableState.Never)]
PdfBasicObject IPdfDestinationOrActionsProvider.AEntry
{
get
{
return dictionary[AEntryInfo];
}
set
{
dictionary[AEntryInfo]=value;
}
}

public PdfActionCollection Actions
{
get
{
return actions??(actions=new PdfActionCollection(this));
}
}

public PdfHighlightMode HighlightMode
{
get
{
// A missing or unrecognised H entry reads as Invert.
return PdfEnum.GetEnum<PdfHighlightMode>(dictionary.GetValue<PdfName>(HEntryInfo))??PdfHighlightMode.Invert;
}
set
{
// Invert is stored as no entry, and Toggle is written with the Push name, so after setting Toggle
// the getter returns Push.
dictionary[HEntryInfo]=
value!=PdfHighlightMode.Invert ?
PdfEnum.GetName(value!=PdfHighlightMode.Toggle ? value : PdfHighlightMode.Push) :
null;
}
}

public PdfCollection<PdfQuad> Quads
{
get
{
// The collection reads and writes the QuadPoints array through an array provider bound to this
// annotation and that entry.
return quads??(quads=new PdfQuadCollection(PdfArrayProvider.Create(this, QuadPointsEntryInfo)));
}
}


/// <summary>
/// Builds a fresh link with the given bounds only; the source's content is copied afterwards by
/// CloneMembers.
/// </summary>
internal override PdfAnnotation CreateClone(PdfRectangle bounds)
{
return Create(bounds);
}

/// <summary>
/// Base members are copied first; the cast assumes the source is a link annotation and throws
/// otherwise.
/// </summary>
internal override void CloneMembers(PdfAnnotation source)
{
base.CloneMembers(source);

CloneMembers((PdfLinkAnnotation)source);
}

private void CloneMembers(PdfLinkAnnotation source)
{
HighlightMode=source.HighlightMode;

PdfDocument targetDocument=Document;
// A null context means source and target share one document, so objects are reused rather than
// copied.
PdfCloneContext cloneContext=ReferenceEquals(targetDocument, source.Document) ? null : targetDocument.cloneContext;

PdfArray quadPoints=(PdfArray)source.dictionary[QuadPointsEntryInfo];

if(quadPoints!=null)
{
// In the same document the source array is stored again; across documents the clone context
// supplies the copy that belongs to the target document.
dictionary[QuadPointsEntryInfo]=(cloneContext==null ? quadPoints.AsSettable(true) : cloneContext.GetOrClone(quadPoints).AsSettable(false));
}

// Destination or actions are copied last, with the same context decision as the quad points.
this.CloneDestinationOrActions(source, cloneContext, true);
}
}
}
