/*
 * Wraps a field dictionary that is a non-terminal node in a form's field tree, and attaches the
 * wrapper to that dictionary so each later lookup returns the same instance. New groups come from
 * Create, which gives them an empty Kids array. Existing dictionaries are wrapped on demand
 * through the factory registered in the static constructor. Children are reached through
 * FieldObjects, a lazily built collection over the Kids array. The upward link lives in the Parent
 * entry, which the child collection rewrites through ParentCollection when the group is attached
 * or detached.
 */
namespace RalsaLin.Office.Pdf.Forms {
    using System;
    using System.Diagnostics;
    using RalsaLin.Office.Pdf.Objects;




    internal sealed class PdfFieldGroup :
        PdfObject,
        IPdfFieldObject,
        IPdfFieldGroupOrInteractiveForm {

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ParentEntryInfo =
            new PdfDictionaryEntryInfo(
                "Parent",
                PdfValueTypes.Dictionary,
                440,
                PdfVersion.PDF_1_0,
                PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TEntryInfo =
            new PdfDictionaryEntryInfo(
                "T",
                PdfValueTypes.String,
                441,
                PdfVersion.PDF_1_0,
                PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo KidsEntryInfo =
            new PdfDictionaryEntryInfo(
                "Kids",
                PdfValueTypes.Array,
                441,
                PdfVersion.PDF_1_0,
                PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFieldObjectCollection fieldObjects;



        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source {
            get { return this.dictionary; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfDictionary Dictionary {
            get { return this.dictionary; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document {
            // Null when the dictionary is not yet connected to a root whose attached object is a
            // document.
            get { return (PdfDocument)this.dictionary.Root?.AttachedObject; } }

        private PdfFieldGroup(PdfDictionary dictionary) {
            this.dictionary = dictionary;
            // Attaching here lets GetOrCreateAttachedObject and ConvertItem find this wrapper
            // instead of building a second one for the same dictionary.
            this.dictionary.AttachedObject = this;
            return; }

        internal static PdfFieldGroup Create() {
            var dictionary = PdfDictionary.Create();
            var fieldGroup = new PdfFieldGroup(dictionary);
            fieldGroup.Initialize();
            return fieldGroup; }



        static PdfFieldGroup() {
            // Registers how to wrap an existing dictionary, which
            // GetOrCreateAttachedObject<PdfFieldGroup> relies on when it meets a parent or kid
            // dictionary that has no wrapper yet.
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary<PdfFieldGroup>(dictionary => {
                    return new PdfFieldGroup(dictionary); })); }




        internal override void Initialize() {
            // Kids is optional in the entry info, but a freshly created group writes an empty
            // array so that it is a group from the start.
            this.KidsEntry = PdfArray.Create();
            return; }




        public PdfFieldObjectCollection FieldObjects {
            get {
                // The collection reads and writes the Kids array through the provider, and this
                // group is passed as owner, so the collection's ParentField resolves to this
                // group.
                this.fieldObjects ??= new PdfFieldObjectCollection(this, PdfArrayProvider.Create(this, KidsEntryInfo));
                return this.fieldObjects; } }




        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldObjectCollection ParentCollection {
            get {
                // A group with a Parent entry belongs to the parent's Kids. Without one it counts
                // as top-level only if the document's form actually lists it; otherwise it is
                // unattached and null is returned.
                if (this.Parent != null)
                    return this.Parent.FieldObjects;
                var form = this.Document?.Form;
                if (form != null && form.FieldObjects.Contains(this))
                    return form.FieldObjects;
                return null; }
            set {
                // Setting a group's FieldObjects stores that group's dictionary in the Parent
                // entry; null, or a collection without a parent field, writes null.
                this.Parent = value?.ParentField; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldGroup Parent {
            get {
                var parent = GetParent(this.dictionary, validate: true, out _);
                return parent?.GetOrCreateAttachedObject<PdfFieldGroup>(); }
            private set {
                this.dictionary[ParentEntryInfo] = value?.Dictionary; } }

        /// <summary>
        /// Returns the Parent entry of dictionary and reports in isValid whether it was accepted. A
        /// parent already wrapped as a group, other than the dictionary itself, is accepted
        /// directly, and without validation any parent is returned as is. Otherwise the parent must
        /// be a different, unwrapped dictionary with Kids and T and no Subtype, and it is then
        /// wrapped as a group. Any other parent gives null with isValid false.
        /// </summary>
        internal static PdfDictionary GetParent(
                PdfDictionary dictionary, bool validate, out bool isValid) {
            var parent = dictionary.GetValue<PdfDictionary>(ParentEntryInfo);
            if (parent == null) {
                isValid = true;
                return null; }
            if (parent.AttachedObject is PdfFieldGroup && parent != dictionary) {
                isValid = true;
                return parent; }
            if (!validate) {
                isValid = true;
                return parent; }
            isValid = parent != dictionary &&
                parent.AttachedObject == null &&
                parent.ContainsKey(KidsEntryInfo.Key) &&
                parent.ContainsKey(TEntryInfo.Key) &&
                !parent.ContainsKey(PdfDictionary.SubtypeEntryInfo.Key);
            if (isValid)
                return parent.GetOrCreateAttachedObject<PdfFieldGroup>().dictionary;
            else
                return null; }




        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string PartialName {
            get { return ((PdfString)this.dictionary[TEntryInfo])?.ToString(); }
            set { this.dictionary[TEntryInfo] = PdfString.CreateOrNull(value); } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray KidsEntry {
            get { return this.dictionary.GetValue<PdfArray>(KidsEntryInfo); }
            set { this.dictionary[KidsEntryInfo] = value; } }






        #region IPdfFieldGroupOrInteractiveForm
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldGroup IPdfFieldGroupOrInteractiveForm.Parent {
            // The group is its own parent field for its child collection, which makes that
            // collection's ParentField equal this group.
            get { return this; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfInteractiveForm IPdfFieldGroupOrInteractiveForm.Form {
            // Groups hold no form reference, so the child collection finds the form by climbing
            // ParentCollection.
            get { return null; } }
        #endregion

        #region IPdfFieldObject
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldObjectCollection IPdfFieldObject.ParentCollection {
            get { return this.ParentCollection; }
            set { this.ParentCollection = value; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IPdfFieldObject.PartialName {
            get { return this.PartialName; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfFieldObject.IsTerminal {
            // Always false, so AllTerminal recurses into the group and DetachItem skips
            // SetInheritedValues for it.
            get { return false; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFieldObject.Dictionary {
            get { return this.dictionary; } }
        #endregion
        }}
