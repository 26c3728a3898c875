/*
 * Wraps a PDF dictionary as a non-terminal form field node. Its Kids array holds child fields and
 * groups, and its Parent entry links it to an enclosing group. The constructor attaches the
 * wrapper to its dictionary, and the static constructor registers a factory so that
 * GetOrCreateAttachedObject can build wrappers for dictionaries already in a document.
 * FieldObjects lazily wraps the Kids array in a PdfFieldObjectCollection, and that collection
 * writes or clears Parent through ParentCollection as children are attached or detached.
 * ParentCollection resolves either to the parent group's children or, for a top-level group, to
 * the document form's collection.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfFieldGroup : PdfObject, IPdfFieldObject, IPdfFieldGroupOrInteractiveForm
    {
        /// <summary>
        /// These entry descriptions are built in the static constructor and shared by the property
        /// accessors, the GetParent validation and the Kids array provider.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo ParentEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo TEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo KidsEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;
        /// <summary>
        /// Created on the first read of FieldObjects, so every later read returns the same
        /// collection instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfFieldObjectCollection? fieldObjects;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection? Source
        {
            get => this.dictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfDictionary Dictionary
        {
            get => this.dictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument? Document
        {
            // This reaches the document through the attached object of the dictionary's Root, and
            // yields null while the dictionary is not rooted in a document, as with a group just
            // made by Create.
            get => (PdfDocument?) this.dictionary.Root?.AttachedObject;
        }

        private PdfFieldGroup(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching here makes later AttachedObject lookups on the same dictionary return this
            // instance instead of building a second wrapper.
            this.dictionary.AttachedObject = this;
        }

        internal static PdfFieldGroup Create()
        {
            // A group from Create has a fresh dictionary holding an empty Kids array, with no T or
            // Parent entry until the caller sets a name or adds the group.
            var fieldGroup = new PdfFieldGroup(PdfDictionary.Create());
            fieldGroup.Initialize();
            return fieldGroup;
        }

        static PdfFieldGroup()
        {
            ParentEntryInfo = new PdfDictionaryEntryInfo("Parent", PdfValueTypes.Dictionary, 440,
                PdfVersion.PDF_1_0, PdfValueOptions.Indirect);
            TEntryInfo = new PdfDictionaryEntryInfo("T", PdfValueTypes.String, 441,
                PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            KidsEntryInfo = new PdfDictionaryEntryInfo("Kids", PdfValueTypes.Array, 441,
                PdfVersion.PDF_1_0, PdfValueOptions.Optional);

            // The factory lets the object layer wrap dictionaries it reads, for example when
            // ConvertItem or GetParent calls GetOrCreateAttachedObject.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfFieldGroup>(
                dictionary => new PdfFieldGroup(dictionary)));
        }

        internal override void Initialize()
        {
            // Only Create calls this in the shown code, so wrappers that the factory builds for
            // existing dictionaries keep whatever Kids entry they already had.
            this.KidsEntry = PdfArray.Create();
        }

        public PdfFieldObjectCollection FieldObjects
        {
            get => this.fieldObjects ??= new PdfFieldObjectCollection(this, PdfArrayProvider.Create((PdfObject) this, KidsEntryInfo));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldObjectCollection? ParentCollection
        {
            get
            {
                // A Parent entry takes precedence, so a group linked to a parent group never
                // reports the form's collection.
                if (this.Parent != null)
                {
                    return this.Parent.FieldObjects;
                }

                var form = this.Document?.Form;
                // A group with no Parent may be detached rather than top-level, so the form's
                // collection is returned only when it actually holds this group.
                if (form != null && form.FieldObjects.Contains(this))
                {
                    return form.FieldObjects;
                }

                return null;
            }
            // The setter stores the collection's ParentField in the Parent entry, or null when
            // null is given. Form-level membership needs no entry, because the getter detects it
            // with Contains.
            set => this.Parent = value?.ParentField;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldGroup? Parent
        {
            // Validation is on, so a Parent entry that points at something that does not look like
            // a field group yields null rather than a wrong wrapper.
            get => GetParent(this.dictionary, true, out _)?.GetOrCreateAttachedObject<PdfFieldGroup>();
            private set => this.dictionary[ParentEntryInfo] = value?.Dictionary;
        }

        /// <summary>
        /// The parent is resolved in three steps. A missing entry is valid and returns null. A
        /// parent already wrapped as a group, and not the dictionary itself, is returned at once.
        /// Anything else is returned unchecked when validate is false, and otherwise goes through
        /// the structural test below.
        /// </summary>
        internal static PdfDictionary? GetParent(
            PdfDictionary? dictionary, bool validate, out bool isValid)
        {
            var parent = dictionary.GetValue<PdfDictionary>(ParentEntryInfo);
            if (parent == null)
            {
                isValid = true;
                return null;
            }

            if (parent.AttachedObject is PdfFieldGroup && !ReferenceEquals(parent, dictionary))
            {
                isValid = true;
                return parent;
            }

            if (validate)
            {
                // A candidate parent must not be the dictionary itself, must have no wrapper yet,
                // must hold both Kids and T, and must lack Subtype. That last test keeps
                // annotation dictionaries, such as the widgets ConvertItem turns into fields, from
                // being wrapped as groups.
                isValid = ReferenceEquals(parent, dictionary) == false && parent.AttachedObject == null &&
                          parent.ContainsKey(KidsEntryInfo.Key) && parent.ContainsKey(TEntryInfo.Key) &&
                          parent.ContainsKey(PdfDictionary.SubtypeEntryInfo.Key) == false;
                // On success the parent is wrapped as a PdfFieldGroup, and the same dictionary is
                // returned through that wrapper.
                return isValid ? parent.GetOrCreateAttachedObject<PdfFieldGroup>().dictionary : null;
            }

            isValid = true;
            return parent;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string? PartialName
        {
            get => ((PdfString?) this.dictionary[TEntryInfo])?.ToString();
            set => this.dictionary[TEntryInfo] = PdfString.CreateOrNull(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray KidsEntry
        {
            // The null-forgiving operator relies on Kids being present, which Initialize ensures
            // for groups built by Create.
            get => this.dictionary.GetValue<PdfArray>(KidsEntryInfo)!;
            set => this.dictionary[KidsEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldGroup IPdfFieldGroupOrInteractiveForm.Parent
        {
            // Reporting itself as Parent makes a child collection's ParentField equal to this
            // group.
            get => this;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfInteractiveForm? IPdfFieldGroupOrInteractiveForm.Form
        {
            // Returning null for Form sends the collection's Form lookup up through
            // ParentCollection.
            get => null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldObjectCollection? IPdfFieldObject.ParentCollection
        {
            get => this.ParentCollection;
            set => this.ParentCollection = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string? IPdfFieldObject.PartialName
        {
            get => this.PartialName;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfFieldObject.IsTerminal
        {
            // A false value tells collections and exporters to cast to PdfFieldGroup and recurse
            // into FieldObjects.
            get => false;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFieldObject.Dictionary
        {
            get => this.dictionary;
        }
    }
}
