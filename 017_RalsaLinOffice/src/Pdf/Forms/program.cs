/*
 * Presents the terminal fields of an interactive form, stored as a tree of field objects and
 * groups under Form.FieldObjects, as one flat collection, and builds new fields into that tree.
 * The nested Enumerator walks the tree depth-first with an explicit stack. The indexer, ItemCount,
 * GetItem and IndexOfItem each repeat that walk, so each costs time linear in the number of
 * fields. Each Add method checks the dotted name, creates the field, puts it on a page's
 * annotations, calls AddField to place it in the tree and then sets default appearance values.
 * RemoveField undoes AddField's grouping, and Refresh makes the catalog's AcroForm entry list the
 * root object of the widgets found on the pages.
 */
using System;
using System.Linq;
using System.Collections.Generic;

using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Annotations;

using Messages = RalsaLin.Office.Messages;

namespace RalsaLin.Office.Pdf.Forms
{
    /// <summary>
    /// Represents the collection of <see cref="PdfField"/> instances
    /// contained in a form.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    internal sealed class PdfFieldCollection
        : PdfCollection<PdfField>
    {

        #region Constructors/Destructors

        /// <summary>
        /// Passes null to the base because no PDF array backs this collection; every item operation
        /// is worked out from the field tree of the given form.
        /// </summary>
        internal PdfFieldCollection(PdfInteractiveForm form)
            : base(null)
        {
            this.Form = form;
        }

        #endregion

        #region Fields/Data

        #region Source
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal override RalsaLin.Office.Pdf.Objects.PdfBasicCollection Source
        {
            // There is no underlying array to hand out, since the items only exist as a walk over
            // Form.FieldObjects.
            get { throw new NotSupportedException(); }
        }
        #endregion

        #region Form
        /// <summary>
        /// Set once by the constructor; FieldObjects, Document and the enumerator all reach the
        /// document through it.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfInteractiveForm Form
        {
            get;
            private set;
        }
        #endregion

        #region FieldObjects
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfFieldObjectCollection FieldObjects
        {
            get
            {
                return Form.FieldObjects;
            }
        }
        #endregion

        #region Document
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfDocument Document
        {
            get
            {
                return Form.Document;
            }
        }
        #endregion
        #region NewRadioButtonName
        /// <summary>
        /// The public AddRadioButton fills this lazily with a fresh "Group"-based name and then
        /// keeps reusing it, so successive calls add widgets under one shared name that AddField
        /// merges into one group; assign another name or null to start a new set.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public string NewRadioButtonName
        {
            get;
            set;
        }
        #endregion
        #region Indexers

        /// <summary>
        /// Gets a <see cref="PdfField"/> in this collection by its name.
        /// </summary>
        /// <param name="fieldName">
        /// The fully qualified name of the field to get.
        /// </param>
        /// <returns>
        /// The <see cref="PdfField"/> with the specified name or null
        /// if no such field exists.
        /// </returns>
        public PdfField this[string fieldName]
        {
            get
            {
                // Linear search in depth-first order with ordinal, case-sensitive comparison; when
                // several widgets share a name, the first one is returned.
                foreach (PdfField field in this)
                {
                    if (field.Name == fieldName) return field;
                }

                return null;
            }
        }

        #endregion

        #region Methods

        #region Refresh
        /// <summary>
        /// Makes sure the AcroForm Fields array holds the root of every page widget whose root has
        /// an indirect object, adding only the missing ones; entries already in the array are not
        /// removed.
        /// </summary>
        public void Refresh()
        {
            PdfArray fields = null;
            foreach (PdfPage page in this.Document.Pages)
            {
                foreach (PdfAnnotation annotation in page.Annotations)
                {
                    if (annotation == null) continue;
                    // Gives a loaded annotation the page it was found on, so code that reads
                    // annotation.Page, such as DetachItem, can reach it later.
                    if (annotation.Page == null) annotation.Page = page;
                    if (annotation.AnnotationType != PdfAnnotationType.Widget) continue;
                    // Widget annotations are treated as fields here; the indirect object of the
                    // dictionary returned by GetRoot is what the Fields array records.
                    PdfIndirectObject indirect = ((PdfField)annotation).GetRoot().Dictionary.Indirect;
                    if (indirect == null) continue;
                    // The array is fetched or created only on the first qualifying widget, so a
                    // document without such widgets does not gain a Fields array from this loop.
                    if (fields == null) fields = GetOrCreateAcroFormFields();
                    // Several widgets can share one root, so Contains keeps the root from being
                    // listed twice.
                    if (!fields.Contains(indirect)) fields.Add(indirect);
                }
            }
            if (fields == null)
            { // no new fields, just fix AcroForm if needed
                // With nothing to add, a missing AcroForm is left missing and only a malformed one
                // is repaired.
                FixAcroFormEntryIfNeeded();
            }
        }

        /// <summary>
        /// Returns the live Fields array of the catalog's AcroForm, repairing as it goes: a missing
        /// AcroForm, or one that is not a dictionary, is replaced by a new dictionary holding an
        /// empty Fields array, and a missing or non-array Fields entry is replaced by an empty
        /// array. Entries are read after following Direct, and the returned array is the one stored
        /// in the document, so additions made by the caller land in the file.
        /// </summary>
        private PdfArray GetOrCreateAcroFormFields()
        {
            PdfArray fields;
            PdfDictionary catalog = Document.CatalogDictionary;
            PdfBasicObject item;
            if (catalog.TryGetValue(PdfDocument.AcroFormEntryInfo.Key, out item))
            {
                item = item.Direct;
                if (item.ObjectType == PdfBasicObjectType.Dictionary)
                {
                    PdfDictionary dictionary = (PdfDictionary)item;
                    if (dictionary.TryGetValue(PdfInteractiveForm.FieldsEntryInfo.Key, out item))
                    {
                        item = item.Direct;
                        if (item.ObjectType == PdfBasicObjectType.Array)
                        {
                            fields = (PdfArray)item;
                        }
                        else
                        {
                            dictionary[PdfInteractiveForm.FieldsEntryInfo.Key] = fields = PdfArray.Create();
                        }
                    }
                    else
                    {
                        dictionary.Add(PdfInteractiveForm.FieldsEntryInfo.Key, fields = PdfArray.Create());
                    }
                }
                else
                {
                    PdfDictionary acroForm = PdfDictionary.Create(1);
                    acroForm.Add(PdfInteractiveForm.FieldsEntryInfo.Key, fields = PdfArray.Create());
                    catalog[PdfDocument.AcroFormEntryInfo.Key] = acroForm;
                }
            }
            else
            {
                PdfDictionary acroForm = PdfDictionary.Create(1);
                acroForm.Add(PdfInteractiveForm.FieldsEntryInfo.Key, fields = PdfArray.Create());
                catalog.Add(PdfDocument.AcroFormEntryInfo.Key, acroForm);
            }
            return fields;
        }

        /// <summary>
        /// Unlike GetOrCreateAcroFormFields, this never creates an AcroForm entry; it only gives an
        /// existing dictionary a valid Fields array.
        /// </summary>
        private void FixAcroFormEntryIfNeeded()
        {
            PdfDictionary catalog = Document.CatalogDictionary;
            PdfBasicObject item;
            if (catalog.TryGetValue(PdfDocument.AcroFormEntryInfo.Key, out item))
            {
                item = item.Direct;
                if (item.ObjectType == PdfBasicObjectType.Dictionary)
                {
                    PdfDictionary dictionary = (PdfDictionary)item;
                    if (dictionary.TryGetValue(PdfInteractiveForm.FieldsEntryInfo.Key, out item))
                    {
                        item = item.Direct;
                        if (item.ObjectType != PdfBasicObjectType.Array)
                        {
                            dictionary[PdfInteractiveForm.FieldsEntryInfo.Key] = PdfArray.Create();
                        }
                    }
                    else
                    {
                        dictionary.Add(PdfInteractiveForm.FieldsEntryInfo.Key, PdfArray.Create());
                    }
                }
                else
                {
                    // A non-dictionary AcroForm is dropped instead of replaced, because there are
                    // no fields to record in a new one.
                    catalog.Remove(PdfDocument.AcroFormEntryInfo.Key);
                }
            }
        }
        #endregion

        #region AddSignature
        public PdfSignatureField AddSignature()
        {
            // Places a zero-sized signature at the origin of the first page.
            return AddSignature(Document.Pages[0], 0.0, 0.0, 0.0, 0.0);
        }
        public PdfSignatureField AddSignature(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddSignature(
                PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "Signature"),
                page, left, bottom, width, height);
        }
        internal PdfSignatureField AddSignature(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            // The name is checked before anything is created, so a rejected name leaves the page
            // and the tree unchanged.
            ValidateNewFieldName(fieldName, PdfFieldType.Signature);
            PdfSignatureField field = PdfSignatureField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            // The widget is already on the page's annotations when AddField places it in the tree;
            // the other Add methods follow the same order.
            AddField(field, fieldName);
            PdfSignatureAppearance appearance = field.Appearance;
            // The appearance settings are made between BeginInit and EndInit as one batch.
            appearance.BeginInit();
            appearance.FontSize = 10.0;
            appearance.EndInit();
            return field;
        }
        #endregion
        #region AddButton
        public PdfButtonField AddButton(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddButton(
                PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "Button"),
                page, left, bottom, width, height);
        }
        internal PdfButtonField AddButton(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Button);
            PdfButtonField field = PdfButtonField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            PdfButtonAppearance appearance = field.Appearance;
            appearance.BeginInit();
            appearance.Font = new PdfFont(12.0, PdfFonts.GetStandardFontFace("Helvetica-Bold"));
            appearance.BackgroundColor = PdfColor.FromGray(0.75);
            appearance.EndInit();
            return field;
        }
        #endregion
        #region AddCheckBox
        public PdfCheckBoxField AddCheckBox(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddCheckBox(
                PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "Check Box"),
                page, left, bottom, width, height);
        }
        internal PdfCheckBoxField AddCheckBox(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.CheckBox);
            PdfCheckBoxField field = PdfCheckBoxField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            PdfToggleButtonAppearance appearance = field.Appearance;
            appearance.BeginInit();
            appearance.BorderColor = PdfColors.Black;
            appearance.BackgroundColor = PdfColors.White;
            appearance.EndInit();
            // Set after EndInit: the box starts in the default off state, and YesState becomes the
            // export value of its on appearance.
            field.Appearance.State = PdfToggleButtonAppearance.DefaultOffState;
            field.AppearanceExportValue = PdfCheckBoxField.YesState;
            return field;
        }
        #endregion
        #region AddRadioButton
        public PdfRadioButtonField AddRadioButton(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddRadioButton(
                NewRadioButtonName ?? (NewRadioButtonName = PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "Group")),
                page, left, bottom, width, height);
        }
        internal PdfRadioButtonField AddRadioButton(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.RadioButton);
            PdfRadioButtonField field = PdfRadioButtonField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            // Computed before AddField, so the new widget is not yet among the fields it compares
            // against.
            string choice = GetNextUniqueChoiceValue(fieldName);
            AddField(field, fieldName);
            PdfToggleButtonAppearance appearance = field.Appearance;
            appearance.BeginInit();
            appearance.BorderColor = PdfColors.Black;
            appearance.BorderStyle = PdfBorderStyle.Inset;
            appearance.BackgroundColor = PdfColors.White;
            appearance.EndInit();
            field.Appearance.State = PdfToggleButtonAppearance.DefaultOffState;
            // The chosen value becomes this widget's export value, which keeps the buttons of one
            // group distinguishable.
            field.AppearanceExportValue = PdfName.Create(choice);
            return field;
        }
        #endregion
        #region AddText
        public PdfTextField AddText(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddText(
                PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "Text"),
                page, left, bottom, width, height);
        }
        internal PdfTextField AddText(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Text);
            PdfTextField field = PdfTextField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            PdfVariableTextAppearance appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 12.0;
            appearance.EndInit();
            return field;
        }
        #endregion
        #region AddListBox
        public PdfListBoxField AddListBox(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddListBox(
                PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "List Box"),
                page, left, bottom, width, height);
        }
        internal PdfListBoxField AddListBox(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.ListBox);
            PdfListBoxField field = PdfListBoxField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            PdfVariableTextAppearance appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 12.0;
            appearance.EndInit();
            return field;
        }
        #endregion
        #region AddDropdown
        public PdfDropdownField AddDropdown(
            PdfPage page, double left, double bottom, double width, double height)
        {
            return AddDropdown(
                PdfFieldObjectExtensions.GetNextUniquePartialName(FieldObjects, "Dropdown"),
                page, left, bottom, width, height);
        }
        internal PdfDropdownField AddDropdown(
            string fieldName, PdfPage page, double left, double bottom, double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Dropdown);
            PdfDropdownField field = PdfDropdownField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            PdfVariableTextAppearance appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 12.0;
            appearance.EndInit();
            return field;
        }
        #endregion

        #endregion

        #endregion

        #region IEnumerable Members

        /// <summary>
        /// Returns the struct directly, so foreach over this type uses it without boxing.
        /// </summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        #endregion

        #region Lenient Members

        /// <summary>
        /// Walks the whole tree on every read; nothing is cached, so a count is always current but
        /// costs a full walk.
        /// </summary>
        private protected override int ItemCount
        {
            get
            {
                Enumerator fields = new Enumerator(this);
                int count = 0;
                while (fields.MoveNext())
                {
                    count++;
                }
                return count;
            }
        }

        private protected override PdfBasicObject ConvertBackItem(PdfField item)
        {
            throw new NotSupportedException();
        }

        private protected override PdfField ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfField GetItem(int index)
        {
            // An index is valid from 0 to ItemCount - 1; for example, with three fields index 3
            // throws.
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException("index", index,
                    Messages.ArgumentOutOfRange(0, ItemCount - 1));
            Enumerator fields = new Enumerator(this);
            int counter = 0;
            while (fields.MoveNext())
            {
                if (counter++ == index)
                {
                    return fields.Current;
                }
            }
            // Reached only if the tree shrank between the count and the walk.
            return null;
        }

        private protected override void SetItem(int index, PdfField item)
        {
            throw new NotSupportedException();
        }

        private protected override void InsertItem(int index, PdfField item)
        {
            throw new NotSupportedException();
        }

        private protected override void RemoveItem(int index)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException("index", index,
                    Messages.ArgumentOutOfRange(0, ItemCount - 1));
            PdfField field = GetItem(index);
            // The widget comes off its page before RemoveField takes it out of the tree.
            DetachItem(field);
            RemoveField(field);
        }

        private protected override void ClearItems()
        {
            // Pages are detached while the tree is still intact, since the enumeration reads
            // Form.FieldObjects; clearing first would leave nothing to detach.
            foreach (var field in this)
            {
                DetachItem(field);
            }
            Form.FieldObjects.Clear();
            // With no fields left there can be no signature fields, so the flags are reset
            // outright.
            Form.SignatureFlags = PdfSignatureFlags.None;
        }

        private protected override int IndexOfItem(PdfField item)
        {
            Enumerator fields = new Enumerator(this);
            int i = 0;
            while (fields.MoveNext())
            {
                if (fields.Current == item) return i;
                i++;
            }
            // -1 when the item is not a terminal field of this form.
            return -1;
        }

        private protected override IEnumerator<PdfField> GetItemsEnumerator()
        {
            return GetEnumerator();
        }

        private void AttachItem(PdfField item)
        {
        }

        private void DetachItem(PdfField item)
        {
            // A field that does not know its page stays wherever it is in the annotations.
            if (item.Page != null) item.Page.Annotations.Remove(item);
        }

        /// <summary>
        /// Places an already created field into the tree under a full dotted name. If a field with
        /// that name exists and still carries its own partial name, it is swapped at its index for
        /// a new group that takes over that partial name, and it becomes a nameless kid of that
        /// group; MoveInheritableValues is then called on it. The new item also becomes a nameless
        /// kid of the same parent, so both report the same full name. For example, adding a second
        /// "Group1" at the top level turns the top-level "Group1" into a group holding two nameless
        /// widgets, and a third "Group1" finds a nameless first match and skips the wrapping.
        /// </summary>
        internal void AddField(PdfField item, string fieldName)
        {
            PdfField existingField = this[fieldName];
            if (existingField != null)
            {
                if (!String.IsNullOrEmpty(existingField.PartialName))
                {
                    PdfCollection<IPdfFieldObject> fieldObjects = (PdfCollection<IPdfFieldObject>)existingField.ParentCollection;
                    int existingFieldIndex = fieldObjects.IndexOf(existingField);

                    PdfFieldGroup newFieldGroup = PdfFieldGroup.Create();
                    fieldObjects[existingFieldIndex] = newFieldGroup;

                    newFieldGroup.FieldObjects.Add(existingField);
                    newFieldGroup.PartialName = existingField.PartialName;
                    existingField.PartialName = null;
                    existingField.MoveInheritableValues();
                }
                item.PartialName = null;
                // Compared before ClearInheritableValues, because after that call the new field's
                // value comes from the shared parent; the appearance is refreshed only when the
                // two values differed.
                bool valuesEqual = Object.Equals(item.Value, existingField.Value);
                item.ClearInheritableValues();
                existingField.ParentCollection.Add(item);
                if (!valuesEqual)
                {
                    item.Appearance.Refresh();
                }
            }
            else
            {
                string fieldPartialName;
                string fieldGroupName;
                // "a.b.c" splits into group path "a.b" and partial name "c", and the group path is
                // found or created; a name without a dot goes to the top level.
                fieldPartialName = GetFieldPartialName(fieldName, out fieldGroupName);
                PdfFieldObjectCollection parentCollection = (fieldGroupName == null ? FieldObjects
                    : FieldObjects.GetOrCreateFieldGroup(fieldGroupName).FieldObjects);
                item.PartialName = fieldPartialName;
                parentCollection.Add(item);
                PdfRadioButtonField radioButtonField = item as PdfRadioButtonField;
                // A radio button whose Value differs from its Choice has its Value cleared when it
                // starts a new name.
                if (radioButtonField != null && radioButtonField.Choice != radioButtonField.Value) item.Value = null;
            }
            if (item.FieldType == PdfFieldType.Signature)
            {
                // Marks that the form now holds a signature field.
                Form.SignatureFlags |= PdfSignatureFlags.SignaturesExist;
            }
        }

        /// <summary>
        /// Takes a field out of the tree and undoes what AddField did. If a field with the same
        /// name remains and it is the only kid left in its group, the group is removed and that
        /// field takes the group's partial name at the group's parent level. It is added at the end
        /// of that collection, not at the group's old index. If no field with that name remains,
        /// each emptied ancestor group is removed, going upward.
        /// </summary>
        internal void RemoveField(PdfField item)
        {
            string fieldName = item.Name;
            // Read before removal, because the pruning loop below starts from the group the item
            // was in.
            PdfFieldGroup parentFieldGroup = item.Parent;
            item.ParentCollection.Remove(item);
            PdfField existingField = this[fieldName];
            if (existingField != null)
            {
                if (existingField.Parent != null && existingField.ParentCollection.Count == 1)
                {
                    PdfFieldGroup existingFieldGroup = existingField.Parent;
                    var existingFieldGroupParent = existingFieldGroup.ParentCollection;
                    existingField.ParentCollection.Remove(existingField);
                    existingFieldGroupParent.Remove(existingFieldGroup);
                    existingFieldGroupParent.Add(existingField);
                    existingField.PartialName = existingFieldGroup.PartialName;
                    existingFieldGroup.PartialName = null;
                }
            }
            else
            {
                // For example, removing the only field "a.b.c" deletes the now empty group "b" and
                // then "a" if that one is empty too; a group with no ParentCollection stops the
                // loop.
                while (parentFieldGroup != null && parentFieldGroup.ParentCollection != null && parentFieldGroup.FieldObjects.Count == 0)
                {
                    PdfFieldGroup nextFieldGroup = parentFieldGroup.Parent;
                    parentFieldGroup.ParentCollection.Remove(parentFieldGroup);
                    parentFieldGroup = nextFieldGroup;
                }
            }
            if (item.FieldType == PdfFieldType.Signature)
            {
                // Signature flags are recomputed instead of cleared, since other signature fields
                // may remain.
                Form.InvalidateSignatureFlags();
            }
        }

        internal void ValidateNewFieldName(string fieldName, PdfFieldType fieldType)
        {
            Exception exception;
            if (IsNewFieldNameInvalid(fieldName, fieldType, out exception)) throw exception;
        }

        /// <summary>
        /// Reports a problem through error instead of throwing. A name that matches an existing
        /// field is accepted only when the field types agree, because AddField will merge the two.
        /// An unused name is checked segment by segment against the existing tree.
        /// </summary>
        internal bool IsNewFieldNameInvalid(string fieldName, PdfFieldType fieldType, out Exception error)
        {
            PdfField existingField = this[fieldName];
            if (existingField != null)
            {
                if (existingField.FieldType != fieldType)
                {
                    error = new InvalidOperationException(
                        Messages.InvalidFieldTypeOfNewFieldWithExistingName(
                            existingField.FieldType, fieldName, fieldType));
                    return true;
                }
            }
            else
            {
                error = ValidateNewFieldPartialNames(FieldObjects, fieldName);
                return error != null;
            }
            error = null;
            return false;
        }

        /// <summary>
        /// Checks a dotted name one segment at a time, recursing into groups. For "a.b", an absent
        /// "a" means the path is free and null is returned; an "a" that is a terminal field, or a
        /// group whose dictionary has a field type entry, cannot hold "b" and yields an error; a
        /// plain group "a" is searched for "b". A last segment that already names any object is an
        /// error, because the full name did not match an existing field.
        /// </summary>
        private static Exception ValidateNewFieldPartialNames(
            PdfFieldObjectCollection fieldObjects, string fieldName)
        {
            int delimiterIndex = fieldName.IndexOf('.');
            string partialName = (delimiterIndex >= 0 ? fieldName.Substring(0, delimiterIndex) : fieldName);
            IPdfFieldObject result = fieldObjects[partialName];
            if (result != null)
            {
                if (delimiterIndex >= 0)
                {
                    PdfFieldGroup fieldGroup = result as PdfFieldGroup;
                    if (fieldGroup == null || PdfField.GetFieldObjectTypeEntry(fieldGroup.Dictionary) != null)
                    {
                        return new InvalidOperationException();
                    }
                    return ValidateNewFieldPartialNames(
                        fieldGroup.FieldObjects, fieldName.Substring(delimiterIndex + 1));
                }
                else
                {
                    return new InvalidOperationException();
                }
            }
            return null;
        }

        private PdfFieldObjectCollection GetOrCreateFieldParentCollection(
            string fieldName, out string fieldPartialName)
        {
            string fieldGroupName;
            fieldPartialName = GetFieldPartialName(fieldName, out fieldGroupName);
            return fieldGroupName == null ? FieldObjects
                : FieldObjects.GetOrCreateFieldGroup(fieldGroupName).FieldObjects;
        }

        private static string GetFieldPartialName(string fieldName, out string fieldGroupName)
        {
            // The last dot separates group path and partial name: "a.b.c" returns "c" with group
            // "a.b", while "c" returns itself with a null group.
            int lastDelimiterIndex = fieldName.LastIndexOf('.');
            if (lastDelimiterIndex >= 0)
            {
                fieldGroupName = fieldName.Substring(0, lastDelimiterIndex);
                return fieldName.Substring(lastDelimiterIndex + 1);
            }
            else
            {
                fieldGroupName = null;
                return fieldName;
            }
        }

        /// <summary>
        /// Lazily yields every field whose full name equals fieldName, in depth-first order, where
        /// the indexer stops at the first match.
        /// </summary>
        internal IEnumerable<PdfField> GetAllFields(string fieldName)
        {
            foreach (PdfField field in this)
            {
                if (String.Equals(field.Name, fieldName)) yield return field;
            }
        }

        internal IEnumerable<TField> GetAllFields<TField>(string fieldName) where TField : PdfField
        {
            foreach (PdfField field in this)
            {
                // Each match is cast to TField, so a same-named field of another type throws
                // InvalidCastException while enumerating.
                if (String.Equals(field.Name, fieldName)) yield return (TField)field;
            }
        }

        /// <summary>
        /// Returns the first "ChoiceN", counting from 1, that no existing radio button with this
        /// name uses. For example, with Choice1 and Choice3 present it returns Choice2.
        /// ValidateNewFieldName has already checked that the field this name matches first is a
        /// radio button.
        /// </summary>
        private string GetNextUniqueChoiceValue(string fieldName)
        {
            List<PdfRadioButtonField> existingChoices = new List<PdfRadioButtonField>(GetAllFields<PdfRadioButtonField>(fieldName));
            int i = 1;
            string choice = "Choice" + i;
            while (existingChoices.Any(f => f.Choice == choice))
            {
                choice = "Choice" + ++i;
            }
            return choice;
        }

        #endregion

        #region Nested type: Enumerator

        /// <summary>
        /// Yields terminal fields in depth-first pre-order without recursion and never yields
        /// groups. For top-level objects A, G(B, C), D the order is A, B, C, D. Because this is a
        /// struct holding a reference to one Stack, copies of it share that stack and advance
        /// together.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfField>, System.Collections.IEnumerator
        {

            #region Constructors/Destructors

            internal Enumerator(PdfFieldCollection collection)
            {
                this.collection = collection;
                this.fieldObjectStack = new Stack<IPdfFieldObject>();
                this.current = null;
                // Top-level objects are pushed so that the first of them is on top of the stack.
                FillStack(collection.Form.FieldObjects);
            }

            #endregion

            #region Fields/Data

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly PdfFieldCollection collection;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly Stack<IPdfFieldObject> fieldObjectStack;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private PdfField current;

            #endregion

            #region IEnumerator Members

            #region Current
            public PdfField Current
            {
                get { return current; }
            }

            #region IEnumerator.Current

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            object System.Collections.IEnumerator.Current
            {
                get { return current; }
            }

            #endregion

            #endregion

            #region MoveNext
            public bool MoveNext()
            {
                while (fieldObjectStack.Count > 0)
                {
                    IPdfFieldObject fieldObject = fieldObjectStack.Pop();
                    if (fieldObject.IsTerminal)
                    {
                        // Terminal objects are fields; every non-terminal object is treated as a
                        // group whose kids are pushed and then popped first, which gives
                        // depth-first order.
                        current = (PdfField)fieldObject;
                        return true;
                    }
                    this.FillStack(((PdfFieldGroup)fieldObject).FieldObjects);
                }
                // Current is null before the first MoveNext and after the walk ends.
                current = null;
                return false;
            }
            #endregion
            #region Reset

            #region IEnumerator.Reset

            void System.Collections.IEnumerator.Reset()
            {
                current = null;
                fieldObjectStack.Clear();
                // Rebuilds the stack from the form's current tree, so changes made since
                // construction are seen.
                FillStack(collection.Form.FieldObjects);
            }

            #endregion

            #endregion

            #endregion

            #region IDisposable Members

            /// <summary>
            /// Nothing to release; the stack is simply dropped.
            /// </summary>
            public void Dispose()
            {
            }

            #endregion

            private void FillStack(PdfFieldObjectCollection fieldObjects)
            {
                if (fieldObjects != null)
                {
                    // Pushing from the last index down leaves index 0 on top, which keeps document
                    // order; a null collection adds nothing.
                    for (int i = fieldObjects.Count - 1; i >= 0; i--)
                    {
                        fieldObjectStack.Push(fieldObjects[i]);
                    }
                }
            }
        }

        #endregion

    }
}
