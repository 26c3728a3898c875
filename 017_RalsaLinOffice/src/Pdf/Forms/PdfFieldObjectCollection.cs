/*
 * Presents a Kids or Fields array as a list of field objects, wrapping each widget dictionary as a
 * terminal field and any other dictionary as a group. The owner is a field group or the
 * interactive form. The overrides keep each item's ParentCollection in step with the array, so an
 * item belongs to at most one collection. When the items are cleared, the owner removes itself or
 * its form dictionary.
 */
namespace RalsaLin.Office.Pdf.Forms {
    using System;
    using System.Diagnostics;
    using RalsaLin.Office.Pdf.Annotations;
    using RalsaLin.Office.Pdf.Objects;




    internal sealed class PdfFieldObjectCollection : PdfOptionalCollection<IPdfFieldObject> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const char FieldNameSeparatorChar = '.';

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo =
            new PdfArrayItemInfo(
                kind: PdfValueTypes.Dictionary,
                objectIdentifier: 440,
                options: PdfValueOptions.Required | PdfValueOptions.Indirect);


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfFieldGroupOrInteractiveForm parentFieldOrForm;



        internal PdfFieldObjectCollection(
                IPdfFieldGroupOrInteractiveForm parentFieldOrForm, IPdfArrayProvider arrayProvider) :
                base(arrayProvider, ItemInfo) {
            this.parentFieldOrForm = parentFieldOrForm;
            return; }




        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldGroup ParentField {
            get { return this.parentFieldOrForm.Parent; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfInteractiveForm Form {
            get {
                // A group owner reports no form, so the lookup climbs from the group to its own
                // parent collection and asks that collection, until a form-owned collection
                // answers or the chain yields null.
                var form = this.parentFieldOrForm.Form;
                if (form == null) {
                    var parentField = this.parentFieldOrForm.Parent;
                    if (parentField == null)
                        return null;
                    var fieldObjectCollection = parentField.ParentCollection;
                    if (fieldObjectCollection == null)
                        return null;
                    form = fieldObjectCollection.Form; }
                return form; } }




        public IPdfFieldObject this[string partialName] {
            get {
                // Linear scan in collection order where the first match wins, so with duplicate
                // names later items are unreachable here; a name that is not found gives null.
                foreach (var item in this) {
                    if (item.PartialName == partialName)
                        return item; }
                return null; } }




        private protected override IPdfFieldObject ConvertItem(PdfBasicObject value) {
            if (!(value is PdfDictionary dictionary))
                return null;
            if (dictionary.AttachedObject != null)
                return (IPdfFieldObject)dictionary.AttachedObject;
            IPdfFieldObject result;
            var annotationType = PdfAnnotation.GetAnnotationType(dictionary);
            // Any dictionary that is not a widget annotation is treated as a group, whatever
            // entries it has.
            if (annotationType == PdfAnnotationType.Widget)
                result = PdfField.CreateField(dictionary);
            else
                result = dictionary.GetOrCreateAttachedObject<PdfFieldGroup>();
            return result; }

        private protected override PdfBasicObject ConvertBackItem(IPdfFieldObject item) {
            return item.Dictionary; }

        private protected override bool RemoveElementItem(IPdfFieldObject item) {
            // Only items whose ParentCollection is this collection are removed; any other item
            // returns false.
            if (item?.ParentCollection != this)
                return false;
            return base.RemoveElementItem(item); }

        private protected override int IndexOfItem(IPdfFieldObject item) {
            // In a group-owned collection the ParentCollection link is checked first, so items
            // attached elsewhere give -1 without a scan.
            if (this.ParentField != null)
                if (!(item?.ParentCollection == this))
                    return -1;
            return base.IndexOfItem(item); }

        private protected override bool ContainsItem(IPdfFieldObject item) {
            if (this.ParentField != null)
                if (item?.ParentCollection == this)
                    return true;
            return base.ContainsItem(item); }

        private protected override void VerifyItem(int index, IPdfFieldObject item, bool replace) {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            // An object must be removed from its current collection before it can be added to
            // another.
            if (item.ParentCollection != null)
                throw new InvalidOperationException(
                    Messages.PdfObjectAlreadyContained(nameof(IPdfFieldObject), nameof(PdfFieldObjectCollection))); }

        private protected override void AttachItem(IPdfFieldObject item) {
            // For a group, setting ParentCollection writes this collection's parent group into its
            // Parent entry.
            item.ParentCollection = this;
            return; }

        private protected override void DetachItem(IPdfFieldObject item) {
            // Runs before the link is cleared, so the field is still connected to its parent while
            // SetInheritedValues executes.
            if (item.IsTerminal)
                ((PdfField)item).SetInheritedValues();
            item.ParentCollection = null;
            return; }

        private protected override void OnItemsCleared() {
            // An emptied group removes itself from its own parent collection, while an emptied
            // form-level collection drops the form's dictionary.
            if (this.parentFieldOrForm.Parent != null)
                this.parentFieldOrForm.Parent.ParentCollection?.Remove(this.parentFieldOrForm.Parent);
            else if (this.parentFieldOrForm.Form != null)
                this.parentFieldOrForm.Form.DictionaryProvider.Dictionary = null;
            return; }
        }}
