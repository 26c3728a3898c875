/*
 * Wraps one PDF outline (bookmark) dictionary and exposes its entries as typed properties: the
 * title, the parent and sibling links, the child outlines, a destination or an action chain, and
 * the color and flag entries. All state lives in the wrapped dictionary, and the wrapper attaches
 * itself to that dictionary so that links found while walking the tree resolve back to the same
 * object. The public destination and action setters keep Dest and A mutually exclusive, so writing
 * one clears the other. The Closed property flips the sign of the children's visible count and
 * passes the change up to the parent collection. Clone copies an outline and all of its
 * descendants into new dictionaries.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;


namespace RalsaLin.Office.Pdf {

    /// <summary>
    /// Represents an element of the document's outline.
    /// </summary>
    /// <remarks>
    /// <para>See PDFReference16.pdf, pages 376 - 385, 583.</para>
    /// </remarks>
    internal sealed class PdfOutline : PdfObject, IPdfActionProvider, IPdfDestinationOrActionsProvider {

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TitleEntryInfo = new PdfDictionaryEntryInfo(
            "Title", PdfValueTypes.String,
            376, PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        /// <summary>
        /// Parent, Prev and Next are stored as indirect references to other outline dictionaries;
        /// together they form the tree and the doubly linked sibling chain that the collection
        /// maintains through the internal setters below.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ParentEntryInfo = new PdfDictionaryEntryInfo(
            "Parent", PdfValueTypes.Dictionary,
            376, PdfVersion.PDF_1_0,
            PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PrevEntryInfo = new PdfDictionaryEntryInfo(
            "Prev", PdfValueTypes.Dictionary,
            376, PdfVersion.PDF_1_0,
            PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NextEntryInfo = new PdfDictionaryEntryInfo(
            "Next", PdfValueTypes.Dictionary,
            376, PdfVersion.PDF_1_0,
            PdfValueOptions.Indirect);

        /// <summary>
        /// Dest may be a name, a string or an array, and the Destination and DestinationName
        /// getters handle each of these forms differently.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DestEntryInfo = new PdfDictionaryEntryInfo(
            "Dest", PdfValueTypes.Name | PdfValueTypes.String | PdfValueTypes.Array,
            377, PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo(
            "A", PdfValueTypes.Dictionary,
            377, PdfVersion.PDF_1_1,
            PdfValueOptions.Optional);

        /// <summary>
        /// The C entry is an array; the CEntry setter below stores nothing when its first three
        /// items are integer zero.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CEntryInfo = new PdfDictionaryEntryInfo(
            "C", PdfValueTypes.Array,
            377, PdfVersion.PDF_1_4,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo(
            "F", PdfValueTypes.Number,
            377, PdfVersion.PDF_1_4,
            PdfValueOptions.Optional);


        /// <summary>
        /// Backing store for every property; the wrapper keeps no copy of entry values apart from
        /// the lazily built collections below.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        /// <summary>
        /// Created on first access to Outlines and then reused.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfOutlineCollection outlines;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfActionCollection actions;


        internal override PdfBasicCollection Source { get { return dictionary; } }
        internal override PdfDictionary Dictionary { get { return dictionary; } }


        /// <summary>
        /// Registers a factory that wraps a dictionary in a PdfOutline, which is what
        /// GetOrCreateAttachedObject relies on when Previous and Next resolve sibling dictionaries.
        /// </summary>
        static PdfOutline() {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary => new PdfOutline(dictionary)));
        }


        /// <summary>
        /// Setting AttachedObject makes the link two-way, so code holding only the raw dictionary,
        /// such as ParentCollection on a child, can recover this wrapper.
        /// </summary>
        private PdfOutline(PdfDictionary dictionary) {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary ParentDictionary { get { return (PdfDictionary)dictionary[ParentEntryInfo]; } }
        /// <summary>
        /// The parent dictionary is either the root PdfOutlineCollection's own dictionary or
        /// another outline; in the second case that outline's child collection is returned. Any
        /// other attached object, including none, throws InvalidOperationException.
        /// </summary>
        public PdfOutlineCollection ParentCollection {
            get {
                var dictionary = ParentDictionary;
                if (dictionary == null) {
                    return null;
                }
                var parent = dictionary.AttachedObject as PdfOutlineCollection;
                if (parent != null) {
                    return parent;
                }
                var parentItem = dictionary.AttachedObject as PdfOutline;
                if (parentItem != null) {
                    return parentItem.Outlines;
                }
                throw new InvalidOperationException();
            }
            internal set {
                dictionary[ParentEntryInfo] = value == null ? null : value.Dictionary;
            }
        }
        /// <summary>
        /// Derived through the parent collection, so it is null whenever the Parent entry is
        /// missing.
        /// </summary>
        public PdfOutline Parent { get { return ParentCollection == null ? null : ParentCollection.Parent; } }


        /// <summary>
        /// Builds the wrapper over a new empty dictionary, then calls Initialize on it.
        /// </summary>
        internal static PdfOutline Create() {
            var outline = new PdfOutline(PdfDictionary.Create());
            outline.Initialize();
            return outline;
        }



        /// <summary>
        /// Checks the dictionary directly so that Clone can skip leaf outlines without creating an
        /// empty Outlines collection for them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool HasOutlines { get { return PdfOutlineCollection.HasDescendants(dictionary); } }
        public PdfOutlineCollection Outlines {
            get {
                if (outlines == null) {
                    outlines = new PdfOutlineCollection(dictionary);
                }
                return outlines;
            }
        }
        /// <summary>
        /// Null is rejected; any other string is stored as a new PdfString.
        /// </summary>
        public string Title {
            get { return ((PdfString)dictionary[TitleEntryInfo]).ToString(); }
            set {
                if (value == null) { throw new ArgumentNullException("value"); }
                dictionary[TitleEntryInfo] = PdfString.Create(value);
            }
        }
        /// <summary>
        /// Uses GetOrCreateAttachedObject, so repeated reads return the wrapper already attached to
        /// the sibling dictionary instead of a new one. The setter is internal because the
        /// collection has to keep Prev and Next consistent across both siblings.
        /// </summary>
        public PdfOutline Previous {
            get {
                var dict = dictionary.GetValue<PdfDictionary>(PrevEntryInfo);
                return dict == null ? null : dict.GetOrCreateAttachedObject<PdfOutline>();
            }
            internal set {
                dictionary[PrevEntryInfo] = value == null ? null : value.Dictionary;
            }
        }
        public PdfOutline Next {
            get {
                var dict = dictionary.GetValue<PdfDictionary>(NextEntryInfo);
                return dict == null ? null : dict.GetOrCreateAttachedObject<PdfOutline>();
            }
            internal set {
                dictionary[NextEntryInfo] = value == null ? null : value.Dictionary;
            }
        }
        /// <summary>
        /// A name or string is a named destination, resolved against the PdfDocument attached to
        /// the dictionary's Root, or null when there is no root. An array is an explicit
        /// destination. Any other type yields null. A non-null set stores the destination's array
        /// and clears A.
        /// </summary>
        public PdfDestination Destination {
            get {
                var dest = dictionary[DestEntryInfo];
                if (dest == null) {
                    return null;
                }
                switch (dest.ObjectType) {
                    default: return null;
                    case PdfBasicObjectType.Name:
                    case PdfBasicObjectType.String:
                        return PdfDestination.FromNameOrString(dest, dictionary.Root == null ? null : (PdfDocument)dictionary.Root.AttachedObject);
                    case PdfBasicObjectType.Array:
                        return PdfDestination.FromArray((PdfArray)dest);
                }
            }
            set {
                if (value == null) {
                    dictionary[DestEntryInfo] = null;
                } else {
                    dictionary[DestEntryInfo] = value.array.AsSettable();
                    dictionary[AEntryInfo] = null;
                }
            }
        }
        /// <summary>
        /// Returns only named destinations: a name through ToString and a string decoded with the
        /// byte encoding, so an explicit array destination gives null. The setter always writes a
        /// literal byte string, never a name, and clears A.
        /// </summary>
        public string DestinationName {
            get {
                var dest = this.dictionary[DestEntryInfo];
                if (dest == null) {
                    return null;
                }
                switch (dest.ObjectType) {
                    default: return null;
                    case PdfBasicObjectType.Name: return dest.ToString();
                    case PdfBasicObjectType.String: return ((PdfString)dest).ToString(PdfEncoding.Byte);
                }
            }
            set {
                if (value == null) {
                    this.dictionary[DestEntryInfo] = null;
                } else {
                    this.dictionary[DestEntryInfo] = PdfString.Create(value, PdfEncoding.Byte, PdfStringForm.Literal);
                    this.dictionary[AEntryInfo] = null;
                }
            }
        }
        /// <summary>
        /// This outline is passed as the IPdfActionProvider, so the collection reads and writes the
        /// chain through First.
        /// </summary>
        public PdfActionCollection Actions {
            get {
                if (actions == null) {
                    actions = new PdfActionCollection(this);
                }
                return actions;
            }
        }
        /// <summary>
        /// The sign of the children's VisibleCount encodes the state, with a negative count meaning
        /// closed. The setter returns early when the count is zero or already has the requested
        /// sign. Otherwise it negates it, for example 3 becomes -3 on closing, and passes the new
        /// signed value to the parent collection's UpdateVisibleCount.
        /// </summary>
        public bool Closed {
            get { return Outlines.VisibleCount < 0; }
            set {
                var visibleCount = Outlines.VisibleCount;
                if (visibleCount == 0 || (visibleCount < 0) == value) return;
                Outlines.VisibleCount = visibleCount = -visibleCount;
                if (ParentCollection != null) {
                    ParentCollection.UpdateVisibleCount(visibleCount);
                }
            }
        }



        /// <summary>
        /// A value whose first three items are all integer zero is stored as no entry, so that
        /// value is never written out.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray CEntry {
            get { return (PdfArray)dictionary.GetValue(CEntryInfo); }
            set {
                if (value != null) {
                    if (PdfInteger.Zero.Equals(value[0]) &&
                        PdfInteger.Zero.Equals(value[1]) &&
                        PdfInteger.Zero.Equals(value[2])) {
                        value = null;
                    }
                }
                dictionary[CEntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        /// <summary>
        /// Null and zero both remove the entry, so only non-zero flags are written out.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfInteger FEntry {
            get { return dictionary.GetValue<PdfInteger>(FEntryInfo); }
            set { dictionary[FEntryInfo] = value == null || value.Value == 0 ? null : value; }
        }

        /// <summary>
        /// This is the head of the action chain. Setting a non-null action clears Dest, while
        /// setting null leaves an existing Dest in place.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfActionProvider.First {
            get { return (PdfDictionary)dictionary[AEntryInfo]; }
            set {
                dictionary[AEntryInfo] = value == null ? null : value.AsSettable(false);
                if (value != null) {
                    dictionary[DestEntryInfo] = null;
                }
            }
        }


        /// <summary>
        /// Builds the destination, then assigns it through the Destination setter, so any A entry
        /// is cleared. The destination is returned so the caller can adjust it further.
        /// </summary>
        public PdfDestination SetDestination(PdfPage page, PdfDestinationViewType viewType, params double?[] parameters) {
            var destination = PdfDestination.Create();
            destination.Page = page;
            destination.SetView(viewType, parameters);
            Destination = destination;
            return destination;
        }

        public override string ToString() {
            return Title;
        }

        /// <summary>
        /// Title, destination or actions, color and flags are copied first, and C and F go through
        /// their setters, so zero values stay absent. Children are cloned recursively in order, and
        /// Closed is copied only after they are added, because its setter does nothing while the
        /// visible count is zero.
        /// </summary>
        internal PdfOutline Clone(PdfCloneContext context) {
            var clone = Create();

            clone.Title = Title;

            clone.CloneDestinationOrActions(this, context, false);

            clone.CEntry = CEntry;
            clone.FEntry = FEntry;

            if (HasOutlines) {
                foreach (var outline in this.Outlines) {
                    clone.Outlines.Add(outline.Clone(context));
                }
                clone.Closed = this.Closed;
            }
            return clone;
        }


        /// <summary>
        /// These raw accessors for shared helper code write only their own entry and, unlike the
        /// public setters, do not clear the other one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicObject IPdfDestinationOrActionsProvider.DestEntry {
            get { return dictionary[DestEntryInfo]; }
            set { dictionary[DestEntryInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicObject IPdfDestinationOrActionsProvider.AEntry {
            get { return dictionary[AEntryInfo]; }
            set { dictionary[AEntryInfo] = value; }
        }
    }
}
