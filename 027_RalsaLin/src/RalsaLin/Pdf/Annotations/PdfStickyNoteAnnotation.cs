/*
 * Models text annotations shown as sticky notes. It exposes the note content, the Open flag and
 * the icon Name stored in the annotation dictionary, and it creates PdfStickyNoteAppearance
 * lazily. The static constructor registers a factory so loaded dictionaries become sticky notes,
 * and Create builds new ones with the Text subtype. Cloning copies the content, the open state and
 * the raw Name, State and StateModel entries after the base members.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations {
    sealed class PdfStickyNoteAnnotation : PdfMarkupAnnotation {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo OpenEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo NameEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo StateEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo StateModelEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfStickyNoteAppearance appearance;

        internal static PdfStickyNoteAnnotation Create (PdfRectangle bounds) {
            var annotation = new PdfStickyNoteAnnotation(PdfDictionary.Create());
            annotation.Initialize(bounds);
            return annotation;
        }

        static PdfStickyNoteAnnotation () {
            OpenEntryInfo = new PdfDictionaryEntryInfo("Open", PdfValueTypes.Boolean, 402, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 402, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            StateEntryInfo = new PdfDictionaryEntryInfo("State", PdfValueTypes.String, 402, PdfVersion.PDF_1_5, PdfValueOptions.Optional);
            StateModelEntryInfo = new PdfDictionaryEntryInfo("StateModel", PdfValueTypes.String, 402, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfStickyNoteAnnotation(dictionary)));
        }

        PdfStickyNoteAnnotation (PdfDictionary dictionary) : base(dictionary) { }

        private protected override void Initialize (PdfRectangle bounds) {
            SetAnnotationType(PdfAnnotationType.Text);
            InitializeBounds(bounds);
        }

        /// <summary>
        /// Sticky notes use the Text annotation subtype.
        /// </summary>
        public override PdfAnnotationType AnnotationType => PdfAnnotationType.Text;

        public PdfStickyNoteAppearance Appearance => appearance ?? (appearance = new PdfStickyNoteAppearance(this));

        private protected override PdfAppearance AppearanceCore => Appearance;

        /// <summary>
        /// Only a real change writes Contents and asks the appearance to refresh.
        /// </summary>
        public string Content { get { return Contents; }
            set {
                if (value != Content) {
                    Contents = value;
                    Appearance.OnChanged();
                }
            }
        }

        /// <summary>
        /// A missing Open entry reads as false. Writing false removes the entry, so only true is
        /// ever stored.
        /// </summary>
        public bool IsOpened { get { return ((PdfBoolean)dictionary[OpenEntryInfo] ?? PdfBoolean.False).Value; }
            set { dictionary[OpenEntryInfo] = value ? PdfBoolean.True : null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfStickyNoteIcon Name {
            // A missing or unrecognized Name reads as TextNote, and writing TextNote removes the
            // entry, so the default icon leaves no Name in the dictionary.
            get { return PdfEnum.GetEnum<PdfStickyNoteIcon>(dictionary.GetValue<PdfName>(NameEntryInfo)) ?? PdfStickyNoteIcon.TextNote; }
            set { dictionary[NameEntryInfo] = value != PdfStickyNoteIcon.TextNote ? PdfEnum.GetName<PdfStickyNoteIcon>(value) : null; }
        }

        internal override PdfAnnotation CreateClone (PdfRectangle bounds) => Create(bounds);

        internal override void CloneMembers (PdfAnnotation source) {
            base.CloneMembers(source);
            CloneMembers((PdfStickyNoteAnnotation)source);
        }

        void CloneMembers (PdfStickyNoteAnnotation source) {
            // Content goes through its property so the appearance is notified; State and
            // StateModel have no properties and are copied as raw entries.
            Content = source.Content;
            IsOpened = source.IsOpened;
            dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];
            dictionary[StateEntryInfo] = source.dictionary[StateEntryInfo];
            dictionary[StateModelEntryInfo] = source.dictionary[StateModelEntryInfo];
        }
    }

}
