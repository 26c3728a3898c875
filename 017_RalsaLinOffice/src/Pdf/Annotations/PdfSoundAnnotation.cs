/*
 * Sound annotation built on the markup base. The sound data lives in a required stream entry, the
 * icon choice in an optional Name entry, and Description is simply the annotation's Contents. A
 * factory is registered for wrapping existing dictionaries, and the appearance is created on first
 * access and cached. Cloning copies description, icon name and sound stream; the stream is shared
 * within one document and copied through the clone context across documents.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	sealed class PdfSoundAnnotation : PdfMarkupAnnotation
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo SoundEntryInfo = new PdfDictionaryEntryInfo("Sound", PdfValueTypes.Stream, 415, PdfVersion.PDF_1_0, PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 415, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo SoundREntryInfo = new PdfDictionaryEntryInfo("R", PdfValueTypes.Number, 514, PdfVersion.PDF_1_0, PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfSoundAppearance appearance;

		internal static PdfSoundAnnotation Create(PdfRectangle bounds)
		{
			var annotation = new PdfSoundAnnotation(PdfDictionary.Create());
			annotation.Initialize(bounds);
			return annotation;
		}

		static PdfSoundAnnotation()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfSoundAnnotation(dictionary)));
		}

		PdfSoundAnnotation(PdfDictionary dictionary) : base(dictionary)
		{
		}

		private protected override void Initialize(PdfRectangle bounds)
		{
			SetAnnotationType(PdfAnnotationType.Sound);
			InitializeBounds(bounds);
		}

		public override PdfAnnotationType AnnotationType => PdfAnnotationType.Sound;

		public PdfSoundAppearance Appearance => appearance ?? (appearance = new PdfSoundAppearance(this));

		private protected override PdfAppearance AppearanceCore => Appearance;

		public string Description
		{
			get => Contents;
			set => Contents = value;
		}

		internal PdfStream Sound
		{
			get => (PdfStream)dictionary[SoundEntryInfo];
			// The entry receives the value's IndirectParent; a null value writes null.
			set => dictionary[SoundEntryInfo] = value?.IndirectParent;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfSoundIcon Name
		{
			// A missing or unrecognised Name reads as the Sound icon, and setting Sound writes
			// null instead of a name.
			get => PdfEnum.GetEnum<PdfSoundIcon>(dictionary.GetValue<PdfName>(NameEntryInfo)) ?? PdfSoundIcon.Sound;
			set => dictionary[NameEntryInfo] = value == PdfSoundIcon.Sound ? null : PdfEnum.GetName(value);
		}

		internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

		internal override void CloneMembers(PdfAnnotation source)
		{
			base.CloneMembers(source);
			CloneMembers((PdfSoundAnnotation)source);
		}

		void CloneMembers(PdfSoundAnnotation source)
		{
			Description = source.Description;
			var sourceSound = source.Sound;
			// Within one document the same stream is reused; otherwise the target document's clone
			// context provides the copy.
			if (Document == source.Document)
				Sound = (PdfStream)sourceSound?.AsSettable();
			else
				Sound = (PdfStream)Document.cloneContext.GetOrClone(sourceSound);

			// The Name entry is copied raw, so an absent entry stays absent.
			dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];
		}
	}
}
