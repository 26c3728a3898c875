/*
 * Presents an array of field dictionaries, either a group's Kids or the form's field list, as a
 * list of IPdfFieldObject. Reading maps each dictionary to its attached wrapper: a PdfField for
 * widget annotations, or otherwise a field group. Writing stores the wrapper's dictionary back.
 * Adding an item sets its ParentCollection, and removing it clears that link; VerifyItem rejects
 * items that already belong to a collection. When a parent group owns the collection, membership
 * checks trust each item's ParentCollection before falling back to scanning.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfFieldObjectCollection : PdfOptionalCollection<IPdfFieldObject>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const char FieldNameSeparatorChar = '.';

        /// <summary>
        /// Each item must be a dictionary stored as an indirect object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary, 440,
            PdfValueOptions.Required | PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly IPdfFieldGroupOrInteractiveForm parentFieldOrForm;

        internal PdfFieldObjectCollection(IPdfFieldGroupOrInteractiveForm parentFieldOrForm,
            IPdfArrayProvider arrayProvider) : base(arrayProvider, ItemInfo)
        {
            this.parentFieldOrForm = parentFieldOrForm;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldGroup? ParentField
        {
            // For a group owner this is the group itself, because PdfFieldGroup returns itself as
            // Parent.
            get => this.parentFieldOrForm.Parent;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfInteractiveForm? Form
        {
            // This walks upward: the owner's own Form if it has one, or else the Form of the
            // parent group's ParentCollection, recursing to the top. The result is null when the
            // chain of groups is not attached to a form.
            get => this.parentFieldOrForm.Form ?? this.parentFieldOrForm.Parent?.ParentCollection?.Form;
        }

        /// <summary>
        /// The lookup scans linearly and returns the first object whose PartialName equals the
        /// argument, or null when none does. With duplicate names only the first is reachable.
        /// </summary>
        public IPdfFieldObject? this[string partialName]
        {
            get
            {
                foreach (var fieldObject in this)
                {
                    if (fieldObject.PartialName == partialName)
                    {
                        return fieldObject;
                    }
                }

                return null;
            }
        }

        ///<inheritdoc/>
        private protected override IPdfFieldObject ConvertItem(PdfBasicObject value)
        {
            if (value is not PdfDictionary dictionary)
            {
                // A non-dictionary array item converts to null despite the non-nullable return
                // type.
                return null!;
            }

            // Reusing the attached wrapper keeps object identity stable across reads. The cast
            // throws if the attached object is not a field object.
            if (dictionary.AttachedObject is { } o)
            {
                return (IPdfFieldObject) o;
            }

            return PdfAnnotation.GetAnnotationType(dictionary) == PdfAnnotationType.Widget
                ? PdfField.CreateField(dictionary)
                : dictionary.GetOrCreateAttachedObject<PdfFieldGroup>();
        }

        ///<inheritdoc/>
        private protected override PdfBasicObject ConvertBackItem(IPdfFieldObject item) => item.Dictionary;

        ///<inheritdoc/>
        private protected override bool RemoveElementItem(IPdfFieldObject? item)
        {
            // An item that claims a different collection, or none, returns false without the array
            // being touched.
            if (item?.ParentCollection != this)
            {
                return false;
            }

            return base.RemoveElementItem(item);
        }

        ///<inheritdoc/>
        private protected override int IndexOfItem(IPdfFieldObject? item)
        {
            // With a parent field, an item that does not claim this collection reports -1 before
            // any scan.
            if (this.ParentField is not null && item?.ParentCollection != this)
            {
                return -1;
            }

            return base.IndexOfItem(item);
        }

        ///<inheritdoc/>
        private protected override bool ContainsItem(IPdfFieldObject? item)
        {
            // Because && binds tighter than ||, this returns true when a group-owned collection is
            // claimed by the item; otherwise it falls back to the base search.
            return this.ParentField is not null && ReferenceEquals(item?.ParentCollection, this) ||
                   base.ContainsItem(item);
        }

        ///<inheritdoc />
        private protected override void VerifyItem(int index, IPdfFieldObject? item, bool replace)
        {
            if (item is null)
            {
                throw new ArgumentNullException(nameof(item));
            }

            // An item must be detached from its current collection before it is added here.
            if (item.ParentCollection is not null)
            {
                throw new InvalidOperationException(Messages.PdfObjectAlreadyContained(nameof(IPdfFieldObject),
                    nameof(PdfFieldObjectCollection)));
            }
        }

        ///<inheritdoc />
        private protected override void AttachItem(IPdfFieldObject item)
        {
            // For a PdfFieldGroup this assignment writes its Parent entry through the
            // ParentCollection setter.
            item.ParentCollection = this;
        }

        ///<inheritdoc />
        private protected override void DetachItem(IPdfFieldObject item)
        {
            // SetInheritedValues on a terminal field runs while the item is still attached;
            // ParentCollection is cleared only afterwards.
            if (item.IsTerminal)
            {
                ((PdfField) item).SetInheritedValues();
            }

            item.ParentCollection = null;
        }

        ///<inheritdoc/>
        private protected override void OnItemsCleared()
        {
            // Once emptied, a group removes itself from its own parent collection, and a form
            // drops its dictionary by nulling the provider's Dictionary.
            if (this.parentFieldOrForm.Parent is not null)
            {
                this.parentFieldOrForm.Parent.ParentCollection?.Remove(this.parentFieldOrForm.Parent);
            }
            else if (this.parentFieldOrForm.Form is not null)
            {
                this.parentFieldOrForm.Form.DictionaryProvider.Dictionary = null;
            }
        }
    }
}
