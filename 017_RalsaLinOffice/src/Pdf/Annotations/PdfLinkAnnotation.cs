/*
 * Wraps a PDF dictionary as a link annotation, exposing its destination, action chain, highlight
 * mode and quad points as properties that read and write dictionary entries directly. A link's
 * target sits either in the Dest entry or in the A entry: setting a non-null destination or name
 * clears A, and setting a non-null first action through IPdfActionProvider clears Dest. New links
 * come from Create, while the static constructor registers a factory with PdfBasicCollection that
 * wraps an existing dictionary. Appearance, Actions and Quads are built on first access and cached
 * in fields. Cloning copies highlight mode, quads and the destination or actions, going through
 * the document's clone context when the two annotations belong to different documents.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Annotations
{
	sealed class PdfLinkAnnotation : PdfAnnotation, IPdfActionProvider, IPdfDestinationOrActionsProvider
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo("A", PdfValueTypes.Dictionary, 402, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo DestEntryInfo = new PdfDictionaryEntryInfo("Dest", PdfValueTypes.Name | PdfValueTypes.String | PdfValueTypes.Array, 403, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo HEntryInfo = new PdfDictionaryEntryInfo("H", PdfValueTypes.Name, 403, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo PAEntryInfo = new PdfDictionaryEntryInfo("PA", PdfValueTypes.Dictionary, 403, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo QuadPointsEntryInfo = new PdfDictionaryEntryInfo("QuadPoints", PdfValueTypes.Array, 403, PdfVersion.PDF_1_6, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfLinkAppearance appearance;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfActionCollection actions;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfQuadCollection quads;

		internal static PdfLinkAnnotation Create(PdfRectangle bounds)
		{
			// Starts from an empty dictionary; Initialize then writes the annotation type and the
			// bounds.
			var annotation = new PdfLinkAnnotation(PdfDictionary.Create());
			annotation.Initialize(bounds);
			return annotation;
		}

		static PdfLinkAnnotation()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfLinkAnnotation(dictionary)));
		}

		PdfLinkAnnotation(PdfDictionary dictionary) : base(dictionary)
		{
		}

		private protected override void Initialize(PdfRectangle bounds)
		{
			SetAnnotationType(PdfAnnotationType.Link);
			InitializeBounds(bounds);
		}

		public override PdfAnnotationType AnnotationType => PdfAnnotationType.Link;

		public PdfLinkAppearance Appearance => appearance ?? (appearance = new PdfLinkAppearance(this));

		private protected override PdfAppearance AppearanceCore => Appearance;

		public PdfDestination Destination
		{
			get
			{
				// A missing Dest entry yields a null ObjectType and falls to the default case,
				// returning null. Names and strings are resolved with the Document, while arrays
				// are read directly as explicit destinations.
				switch (dictionary[DestEntryInfo]?.ObjectType)
				{
					case PdfBasicObjectType.Name:
					case PdfBasicObjectType.String:
						return PdfDestination.FromNameOrString(dictionary[DestEntryInfo], Document);
					case PdfBasicObjectType.Array:
						return PdfDestination.FromArray((PdfArray)dictionary[DestEntryInfo]);
					default:
						return null;
				}
			}
			set
			{
				// A non-null destination replaces any action in A, so only one target is stored.
				// Null removes Dest but leaves A untouched.
				if (value != null)
				{
					dictionary[DestEntryInfo] = value.array.AsSettable();
					dictionary[AEntryInfo] = null;
				}
				else
					dictionary[DestEntryInfo] = null;
			}
		}

		public string DestinationName
		{
			get
			{
				// Only named destinations have a name; an explicit array destination reads as null
				// here.
				switch (dictionary[DestEntryInfo]?.ObjectType)
				{
					case PdfBasicObjectType.Name:
						return dictionary[DestEntryInfo].ToString();
					case PdfBasicObjectType.String:
						return ((PdfString)dictionary[DestEntryInfo]).ToString(PdfEncoding.Byte);
					default:
						return null;
				}

			}
			set
			{
				if (value != null)
				{
					// The name is always written as a byte-encoded string, never as a name object,
					// and any action in A is cleared.
					dictionary[DestEntryInfo] = PdfString.Create(value, PdfEncoding.Byte);
					dictionary[AEntryInfo] = null;
				}
				else
					dictionary[DestEntryInfo] = null;
			}
		}

		public PdfDestination SetDestination(PdfPage page, PdfDestinationViewType viewType, params double?[] parameters)
		{
			// The destination is assigned through the Destination property, so any action in A is
			// dropped as well.
			var destination = PdfDestination.Create();
			destination.Page = page;
			destination.SetView(viewType, parameters);

			this.Destination = destination;

			return destination;
		}

		public PdfActionCollection Actions => actions ?? (actions = new PdfActionCollection(this));

		public PdfHighlightMode HighlightMode
		{
			// An absent or unrecognised H entry reads as Invert. The setter stores nothing for
			// Invert and writes Toggle as Push, so setting Toggle later reads back as Push.
			get => PdfEnum.GetEnum<PdfHighlightMode>(dictionary.GetValue<PdfName>(HEntryInfo)) ?? PdfHighlightMode.Invert;
			set => dictionary[HEntryInfo] = value == PdfHighlightMode.Invert ? null : PdfEnum.GetName(value == PdfHighlightMode.Toggle ? PdfHighlightMode.Push : value);
		}

		public PdfCollection<Content.PdfQuad> Quads => quads ?? (quads = new PdfQuadCollection(PdfArrayProvider.Create(this, QuadPointsEntryInfo)));

		internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

		internal override void CloneMembers(PdfAnnotation source)
		{
			base.CloneMembers(source);
			CloneMembers((PdfLinkAnnotation)source);
		}

		void CloneMembers(PdfLinkAnnotation source)
		{
			HighlightMode = source.HighlightMode;

			var document = Document;
			// The context stays null within one document, so the quad array is shared as is;
			// across documents it is copied through the target document's clone context.
			var context = document == source.Document ? null : document.cloneContext;

			var sourceQuads = source.dictionary[QuadPointsEntryInfo];
			if (sourceQuads != null)
				dictionary[QuadPointsEntryInfo] = (context == null ? ((PdfArray)sourceQuads).AsSettable() : context.GetOrClone((PdfArray)sourceQuads).AsSettable(false));

			// The Dest or A entry is copied using the same context.
			this.CloneDestinationOrActions(source, context, true);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfActionProvider.First
		{
			get => (PdfDictionary)dictionary[AEntryInfo];
			set
			{
				// A non-null action clears Dest so the link keeps a single target. Null removes A
				// but leaves Dest as it was.
				dictionary[AEntryInfo] = value?.AsSettable(false);

				if (value != null)
					dictionary[DestEntryInfo] = null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfDestinationOrActionsProvider.DestEntry
		{
			get => dictionary[DestEntryInfo];
			set => dictionary[DestEntryInfo] = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfDestinationOrActionsProvider.AEntry
		{
			get => dictionary[AEntryInfo];
			set => dictionary[AEntryInfo] = value;
		}
	}
}
