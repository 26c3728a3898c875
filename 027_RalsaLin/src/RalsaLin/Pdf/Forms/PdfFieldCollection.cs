using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    /// <summary>
    /// Represents an ordered collection of <see cref="PdfField"/> objects.
    /// </summary>
    [ComVisible(false)]
#pragma warning disable CA1812 // Avoid uninstantiated internal classes
    internal sealed class PdfFieldCollection : PdfCollection<PdfField>
#pragma warning restore CA1812 // Avoid uninstantiated internal classes
    {
        /// <summary>
        /// Gets the parent <see cref="PdfInteractiveForm"/>.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfInteractiveForm Form { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfFieldCollection"/> class.
        /// </summary>
        /// <param name="form">The parent <see cref="PdfInteractiveForm"/>.</param>
        internal PdfFieldCollection(PdfInteractiveForm form)
            : base(null)
        {
            Form = form;
        }

        /// <summary>
        /// Gets the source object not supported by this collection.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source
        {
            get { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Gets the collection of underlying field objects.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFieldObjectCollection FieldObjects
        {
            get { return Form.FieldObjects; }
        }

        /// <summary>
        /// Gets the parent document.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDocument Document
        {
            get { return Form.Document; }
        }

        /// <summary>
        /// Gets or sets the default name of the radio button group for a newly added field.
        /// This property is used by the <see cref="PdfFieldCollection.AddRadioButton(PdfPage, double, double, double, double)"/> method.
        /// </summary>
        /// <value>The default name of the radio button group for a newly added field.</value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string NewRadioButtonName { get; set; }

        /// <summary>
        /// Gets the <see cref="PdfField"/> with the specified name.
        /// </summary>
        /// <value>The <see cref="PdfField"/> of the specified name.</value>
        /// <param name="fieldName">The name of the field.</param>
        public PdfField this[string fieldName]
        {
            get
            {
                // Note that fieldName is the fully-qualified name, not the partial name.
                foreach (var item in this)
                {
                    // Compared against the fully qualified name; with duplicates, the first field
                    // in enumeration order is returned. Returns null when nothing matches.
                    if (item.Name == fieldName)
                        return item;
                }
                return null;
            }
        }

        /// <summary>
        /// Refreshes each field in this collection.
        /// </summary>
        public void Refresh()
        {
            // Collect unregistered widget fields.

            PdfArray unregisteredWidgetFields = null;
            // Every widget on a page is tied to its root field, which is added to the AcroForm
            // Fields array if missing, so fields reachable only through page annotations stay in
            // the form.
            foreach (var page in Document.Pages)
            {
                foreach (var annotation in page.Annotations)
                {
                    if (annotation == null)
                        continue;

                    // Annotations read without a page link get their owning page here, since later
                    // removal reaches the page through annotation.Page.
                    if (annotation.Page == null)
                        annotation.Page = page;

                    if (annotation.AnnotationType != PdfAnnotationType.Widget)
                        continue;

                    var field = ((PdfField)annotation).GetRoot();
                    var fieldRef = field.Dictionary.Indirect;
                    // Only indirect objects can be listed in the Fields array, so a direct root
                    // field is skipped.
                    if (fieldRef == null)
                        continue;

                    if (unregisteredWidgetFields == null)
                        unregisteredWidgetFields = GetOrCreateAcroFormFields();

                    if (!unregisteredWidgetFields.Contains(fieldRef))
                        unregisteredWidgetFields.Add(fieldRef);
                }
            }

            // No widget was registered, so the AcroForm entry is only repaired, not created.
            if (unregisteredWidgetFields == null)
                FixAcroFormEntryIfNeeded();
        }

        PdfArray GetOrCreateAcroFormFields()
        {
            PdfArray fields;

            PdfDictionary catalog = Document.CatalogDictionary;
            PdfBasicObject acroFormObj;
            if (catalog.TryGetValue(PdfDocument.AcroFormEntryInfo.Key, out acroFormObj))
            {
                acroFormObj = acroFormObj.Direct;
                if (acroFormObj.ObjectType == PdfBasicObjectType.Dictionary)
                {
                    PdfDictionary acroFormDict = (PdfDictionary)acroFormObj;
                    PdfBasicObject fieldsObj;
                    if (acroFormDict.TryGetValue(PdfInteractiveForm.FieldsEntryInfo.Key, out fieldsObj))
                    {
                        fieldsObj = fieldsObj.Direct;
                        // A Fields entry of the wrong type is replaced by an empty array, which
                        // drops its old value.
                        if (fieldsObj.ObjectType == PdfBasicObjectType.Array)
                            fields = (PdfArray)fieldsObj;
                        else
                            acroFormDict[PdfInteractiveForm.FieldsEntryInfo.Key] = fields = PdfArray.Create();
                    }
                    else
                    {
                        acroFormDict.Add(PdfInteractiveForm.FieldsEntryInfo.Key, fields = PdfArray.Create());
                    }
                }
                else
                {
                    // An AcroForm entry that is not a dictionary is replaced with a new dictionary
                    // holding only Fields.
                    PdfDictionary acroFormDict = PdfDictionary.Create(1);
                    acroFormDict.Add(PdfInteractiveForm.FieldsEntryInfo.Key, fields = PdfArray.Create());
                    catalog[PdfDocument.AcroFormEntryInfo.Key] = acroFormDict;
                }
            }
            else
            {
                PdfDictionary acroFormDict = PdfDictionary.Create(1);
                acroFormDict.Add(PdfInteractiveForm.FieldsEntryInfo.Key, fields = PdfArray.Create());
                catalog.Add(PdfDocument.AcroFormEntryInfo.Key, acroFormDict);
            }

            return fields;
        }

        void FixAcroFormEntryIfNeeded()
        {
            PdfDictionary catalog = Document.CatalogDictionary;
            PdfBasicObject acroFormObj;
            if (catalog.TryGetValue(PdfDocument.AcroFormEntryInfo.Key, out acroFormObj))
            {
                acroFormObj = acroFormObj.Direct;
                if (acroFormObj.ObjectType == PdfBasicObjectType.Dictionary)
                {
                    PdfDictionary acroFormDict = (PdfDictionary)acroFormObj;
                    PdfBasicObject fieldsObj;
                    if (acroFormDict.TryGetValue(PdfInteractiveForm.FieldsEntryInfo.Key, out fieldsObj))
                    {
                        fieldsObj = fieldsObj.Direct;
                        if (fieldsObj.ObjectType != PdfBasicObjectType.Array)
                            acroFormDict[PdfInteractiveForm.FieldsEntryInfo.Key] = PdfArray.Create();
                    }
                    else
                    {
                        acroFormDict.Add(PdfInteractiveForm.FieldsEntryInfo.Key, PdfArray.Create());
                    }
                }
                else
                {
                    // Here, unlike GetOrCreateAcroFormFields, a malformed AcroForm entry is
                    // removed rather than rebuilt.
                    catalog.Remove(PdfDocument.AcroFormEntryInfo.Key);
                }
            }
        }

        /// <summary>
        /// Adds a signature field to the first page.
        /// </summary>
        /// <returns>The created <see cref="PdfSignatureField"/>.</returns>
        public PdfSignatureField AddSignature()
        {
            // Pages[0] needs at least one page. The zero-size rectangle gives an invisible
            // signature field.
            return AddSignature(Document.Pages[0], 0, 0, 0, 0);
        }

        /// <summary>
        /// Adds a signature field to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the signature field is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfSignatureField"/>.</returns>
        public PdfSignatureField AddSignature(PdfPage page, double left, double bottom, double width, double height)
        {
            return AddSignature(FieldObjects.GetNextUniquePartialName("Signature"), page, left, bottom, width, height);
        }

        internal PdfSignatureField AddSignature(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Signature);

            var field = PdfSignatureField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            // The widget is on the page before AddField runs; AddField's value and appearance
            // refresh then work on a widget that is already placed.
            page.Annotations.Add(field);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 10;
            appearance.EndInit();

            return field;
        }

        /// <summary>
        /// Adds a button to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the button is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfButtonField"/> object.</returns>
        public PdfButtonField AddButton(PdfPage page, double left, double bottom, double width, double height)
        {
            return AddButton(FieldObjects.GetNextUniquePartialName("Button"), page, left, bottom, width, height);
        }

        internal PdfButtonField AddButton(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Button);

            var field = PdfButtonField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.Font = new PdfFont(12, PdfFonts.GetStandardFontFace("Helvetica-Bold"));
            appearance.BackgroundColor = PdfColor.FromGray(0.75);
            appearance.EndInit();

            return field;
        }

        /// <summary>
        /// Adds a checkbox to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the checkbox is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfCheckBoxField"/> object.</returns>
        public PdfCheckBoxField AddCheckBox(PdfPage page, double left, double bottom, double width, double height)
        {
            return AddCheckBox(FieldObjects.GetNextUniquePartialName("Check Box"), page, left, bottom, width, height);
        }

        internal PdfCheckBoxField AddCheckBox(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.CheckBox);

            var field = PdfCheckBoxField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.BorderColor = PdfColors.Black;
            appearance.BackgroundColor = PdfColors.White;
            appearance.EndInit();
            // Starts unchecked; the export value set next is the name used for the on state.
            field.Appearance.State = PdfToggleButtonAppearance.DefaultOffState;
            field.AppearanceExportValue = PdfCheckBoxField.YesState;

            return field;
        }

        /// <summary>
        /// Adds a radio button to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the radio button is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfRadioButtonField"/> object.</returns>
        public PdfRadioButtonField AddRadioButton(PdfPage page, double left, double bottom, double width, double height)
        {
            // The generated group name is stored, so later calls with no name set add buttons to
            // the same group, e.g. the first call creates "Group1" and each later call adds
            // another widget to it.
            return AddRadioButton(NewRadioButtonName ?? (NewRadioButtonName =
                FieldObjects.GetNextUniquePartialName("Group")), page, left, bottom, width, height);
        }

        internal PdfRadioButtonField AddRadioButton(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.RadioButton);

            var field = PdfRadioButtonField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            // The choice is computed before AddField so the new widget is not counted among its
            // own siblings.
            string choice = GetNextUniqueChoiceValue(fieldName);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.BorderColor = PdfColors.Black;
            appearance.BorderStyle = PdfBorderStyle.Inset;
            appearance.BackgroundColor = PdfColors.White;
            appearance.EndInit();
            field.Appearance.State = PdfToggleButtonAppearance.DefaultOffState;
            field.AppearanceExportValue = PdfName.Create(choice);

            return field;
        }

        /// <summary>
        /// Adds a text field to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the text field is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfTextField"/> object.</returns>
        public PdfTextField AddText(PdfPage page, double left, double bottom, double width, double height)
        {
            return AddText(FieldObjects.GetNextUniquePartialName("Text"), page, left, bottom, width, height);
        }

        internal PdfTextField AddText(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Text);

            var field = PdfTextField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 12;
            appearance.EndInit();

            return field;
        }

        /// <summary>
        /// Adds a list box to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the list box is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfListBoxField"/> object.</returns>
        public PdfListBoxField AddListBox(PdfPage page, double left, double bottom, double width, double height)
        {
            return AddListBox(FieldObjects.GetNextUniquePartialName("List Box"), page, left, bottom, width, height);
        }

        internal PdfListBoxField AddListBox(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.ListBox);

            var field = PdfListBoxField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 12;
            appearance.EndInit();

            return field;
        }

        /// <summary>
        /// Adds a dropdown to the specified page at the specified location and size.
        /// </summary>
        /// <param name="page">The target page where the dropdown list is added.</param>
        /// <param name="left">The left coordinate of the location in default user space coordinates.</param>
        /// <param name="bottom">The bottom coordinate of the location in default user space coordinates.</param>
        /// <param name="width">The width of the size in default user space coordinates.</param>
        /// <param name="height">The height of the size in default user space coordinates.</param>
        /// <returns>The created <see cref="PdfDropdownField"/> object.</returns>
        public PdfDropdownField AddDropdown(PdfPage page, double left, double bottom, double width, double height)
        {
            return AddDropdown(FieldObjects.GetNextUniquePartialName("Dropdown"), page, left, bottom, width, height);
        }

        internal PdfDropdownField AddDropdown(string fieldName, PdfPage page, double left, double bottom,
            double width, double height)
        {
            ValidateNewFieldName(fieldName, PdfFieldType.Dropdown);

            var field = PdfDropdownField.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            page.Annotations.Add(field);
            AddField(field, fieldName);
            var appearance = field.Appearance;
            appearance.BeginInit();
            appearance.FontSize = 12;
            appearance.EndInit();

            return field;
        }

        #region Enumerator

        /// <summary>
        /// Returns an enumerator that iterates through a collection.
        /// </summary>
        /// <returns>An <see cref="Enumerator"/> object for a collection.</returns>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        #endregion

        #region Collection

        /// <summary>
        /// The count is not stored; every access walks the whole field tree, so it costs O(n) and
        /// reflects the current hierarchy, including fields added or removed through FieldObjects
        /// directly.
        /// </summary>
        private protected override int ItemCount
        {
            get
            {
                var enumerator = new Enumerator(this);
                int c = 0;
                while (enumerator.MoveNext())
                    c++;

                return c;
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
            // ItemCount walks the tree, and GetItem walks it again to reach the index, so indexed
            // access over all items is quadratic.
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, ItemCount - 1));

            var enumerator = new Enumerator(this);
            int i = 0;
            while (enumerator.MoveNext())
            {
                if (i++ == index)
                    return enumerator.Current;
            }

            // Never reaches here.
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
            // GetItem repeats this check; it is kept here so the exception names this call's index
            // before any detaching happens.
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, ItemCount - 1));

            var item = GetItem(index);
            // The widget is removed from its page before the field leaves the hierarchy, because
            // DetachItem reaches the page through the field and RemoveField may collapse or drop
            // its parents.
            DetachItem(item);
            RemoveField(item);
        }

        private protected override void ClearItems()
        {
            // Pages are detached while the tree is still intact; FieldObjects is cleared only
            // after the loop so the enumerator never sees a changing collection.
            foreach (var item in this)
            {
                DetachItem(item);
            }

            Form.FieldObjects.Clear();
            // With every field gone no signature can remain, so the flags are reset outright
            // rather than recomputed.
            Form.SignatureFlags = PdfSignatureFlags.None;
        }

        private protected override int IndexOfItem(PdfField item)
        {
            var enumerator = new Enumerator(this);
            int i = 0;
            while (enumerator.MoveNext())
            {
                if (enumerator.Current == item)
                    return i;

                i++;
            }
            return -1;
        }

        private protected override IEnumerator<PdfField> GetItemsEnumerator()
        {
            return GetEnumerator();
        }

        void AttachItem(PdfField item)
        {
        }

        void DetachItem(PdfField item)
        {
            item.Page?.Annotations.Remove(item);
        }

        #endregion
        #region Field

        /// <remarks>
        /// The added field is registered with the <see cref="PdfField.PartialName"/> of <paramref name="fieldName"/>.
        /// If the fully-qualified field name has a parent in this collection via fully-qualified field name including dots,
        /// the field is registered under the parent specified by <see cref="PdfField.Parent"/>.
        /// If no parent is specified, then the collection creates an ancestor: <see cref="PdfFieldGroup"/> object
        /// with the registered partial name into this collection. If the fully-qualified field name without its partial name
        /// specifies existing descendants, then add descendants to the specified parent created as a result.
        /// If a <see cref="PdfButtonField"/>, <see cref="PdfCheckBoxField"/>,
        /// or <see cref="PdfRadioButtonField"/> already exists as a sibling of the added item,
        /// it is wrapped with the parent field object, and the sibling's <see cref="PdfField.Value"/> is copied
        /// to the parent field object.
        /// </remarks>
        /// <summary>
        /// Adds a <see cref="PdfField"/> object and its widget annotation objects with
        /// a fully qualified name enclosed in this collection. If the document has no corresponding
        /// parent field in the form, then the method creates the parent(s).
        /// </summary>
        /// <param name="item">The <see cref="PdfField"/> to add to the <see cref="PdfFieldCollection"/>. </param>
        /// <param name="fieldName">
        /// The fully qualified field name identifying the location in field
        /// hierarchy. If the object is included in multiple widget annotation objects, the widget annotation
        /// objects must have the same field type and the same fully qualified name.
        /// </param>
        internal void AddField(PdfField item, string fieldName)
        {
            // A terminal field with the same fully qualified name already exists; the new item
            // becomes another widget of the same logical field instead of a separate field.
            var existingField = this[fieldName];
            if (existingField != null)
            {
                // The first time a name is shared, the existing terminal is replaced in place by a
                // group that takes its partial name, so both widgets become nameless kids of one
                // parent. If the existing field already has no partial name, it is already a kid
                // and this step is skipped.
                if (!string.IsNullOrEmpty(existingField.PartialName))
                {
                    var collection = (PdfCollection<IPdfFieldObject>)existingField.ParentCollection;
                    var index = collection.IndexOf(existingField);
                    var fieldGroup = PdfFieldGroup.Create();
                    // Replacing by index keeps the group at the old field's position, so
                    // enumeration order of the other fields does not change.
                    collection[index] = fieldGroup;
                    fieldGroup.FieldObjects.Add(existingField);
                    fieldGroup.PartialName = existingField.PartialName;
                    existingField.PartialName = null;
                    // Values such as the field value move up to the new group so the shared field
                    // keeps them once it has several kids.
                    existingField.MoveInheritableValues();
                }

                item.PartialName = null;
                // The comparison must happen before ClearInheritableValues, which would drop the
                // item's own value and make it read the inherited one.
                var isValueEqual = object.Equals(item.Value, existingField.Value);
                item.ClearInheritableValues();
                existingField.ParentCollection.Add(item);

                // Only a widget whose own value differed from the shared value needs its
                // appearance redrawn to match the inherited value.
                if (!isValueEqual)
                    item.Appearance.Refresh();
            }
            else
            {
                PdfFieldObjectCollection collection;
                string partialName = GetFieldPartialName(fieldName, out var fieldGroupName);
                // For "a.b.c" the item is named "c" and placed under group "a.b", which is created
                // if missing; a name without a dot goes to the top level.
                collection = fieldGroupName != null ? FieldObjects.GetOrCreateFieldGroup(fieldGroupName).FieldObjects : FieldObjects;
                item.PartialName = partialName;
                collection.Add(item);

                // A new radio button must not turn on the group: its value is cleared unless it
                // already equals this widget's own choice.
                if (item is PdfRadioButtonField radioButton && radioButton.Choice != radioButton.Value)
                    item.Value = null;
            }

            // Any signature field sets the document-wide flag; RemoveField recomputes it instead
            // of clearing it, since other signatures may remain.
            if (item.FieldType == PdfFieldType.Signature)
                Form.SignatureFlags |= PdfSignatureFlags.SignaturesExist;
        }

        /// <remarks>
        /// If the parent has no remaining descendant after the item is removed, then the method
        /// removes the ancestors.
        /// </remarks>
        /// <summary>
        /// Removes the specified <see cref="PdfField"/>. It also removes its ancestors if they have no other descendants.
        /// </summary>
        /// <param name="item">The PdfField to remove from the collection.</param>
        internal void RemoveField(PdfField item)
        {
            // Name and parent are read before removal because both come from the hierarchy the
            // item is about to leave.
            var fieldName = item.Name;
            var parent = item.Parent;

            item.ParentCollection.Remove(item);

            // Another widget still carries the same name, so the logical field survives removal.
            var existingField = this[fieldName];
            if (existingField != null)
            {
                // If only one widget is left under the shared parent, the wrapper group is
                // collapsed: the widget takes the group's place and partial name, reversing what
                // AddField did when the name was first shared.
                if (existingField.Parent != null && existingField.ParentCollection.Count == 1)
                {
                    var parent1 = existingField.Parent;
                    var grandParent = parent1.ParentCollection;
                    existingField.ParentCollection.Remove(existingField);
                    grandParent.Remove(parent1);
                    grandParent.Add(existingField);
                    existingField.PartialName = parent1.PartialName;
                    parent1.PartialName = null;
                }
            }
            else
            {
                // No field keeps this name, so groups left empty are removed upward; the loop
                // stops at a group that still has children or at one with no parent collection.
                while (parent != null && parent.ParentCollection != null && parent.FieldObjects.Count == 0)
                {
                    var grandParent = parent.Parent;
                    parent.ParentCollection.Remove(parent);
                    parent = grandParent;
                }
            }

            // Recomputed, not cleared, because other signature fields may still exist.
            if (item.FieldType == PdfFieldType.Signature)
                Form.InvalidateSignatureFlags();
        }

        internal void ValidateNewFieldName(string fieldName, PdfFieldType fieldType)
        {
            if (IsNewFieldNameInvalid(fieldName, fieldType, out var error))
                throw error;
        }

        internal bool IsNewFieldNameInvalid(string fieldName, PdfFieldType fieldType, out Exception error)
        {
            // An existing name is allowed only for the same field type, since it will be added as
            // another widget of that field.
            var existingField = this[fieldName];

            if (existingField != null)
            {
                if (existingField.FieldType != fieldType)
                {
                    error = new InvalidOperationException(Messages.InvalidFieldTypeOfNewFieldWithExistingName(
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
        /// A new name is checked segment by segment from the left: each leading segment may only
        /// match a pure group (one with no field-type entry), and the last segment must not match
        /// anything. For "a.b", "a" must be such a group and "b" must be free inside it.
        /// </summary>
        static Exception ValidateNewFieldPartialNames(PdfFieldObjectCollection fieldObjects, string fieldName)
        {
            var dotIndex = fieldName.IndexOf('.');
            var partialName = dotIndex >= 0 ? fieldName.Substring(0, dotIndex) : fieldName;
            var existingFieldObject = fieldObjects[partialName];

            if (existingFieldObject != null)
            {
                if (dotIndex >= 0)
                {
                    var fieldGroup = existingFieldObject as PdfFieldGroup;
                    if (fieldGroup == null || PdfField.GetFieldObjectTypeEntry(fieldGroup.Dictionary) != null)
                        return new InvalidOperationException();

                    return ValidateNewFieldPartialNames(fieldGroup.FieldObjects, fieldName.Substring(dotIndex + 1));
                }
                else
                    return new InvalidOperationException();
            }

            return null;
        }

        PdfFieldObjectCollection GetOrCreateFieldParentCollection(string fieldName, out string fieldPartialName)
        {
            var partialName = GetFieldPartialName(fieldName, out var fieldGroupName);
            fieldPartialName = partialName;
            return fieldGroupName != null ? FieldObjects.GetOrCreateFieldGroup(fieldGroupName).FieldObjects : FieldObjects;
        }

        /// <summary>
        /// Gets the partial name and the name of the parent field group from the specified fully-qualified field name.
        /// </summary>
        /// <param name="fieldName">The fully-qualified name.</param>
        /// <param name="fieldGroupName">
        /// The name of the parent field group part of <paramref name="fieldName"/> is returned;
        /// or null if the name does not have the parent field group part.
        /// </param>
        /// <returns>The partial name of <paramref name="fieldName"/>.</returns>
        static string GetFieldPartialName(string fieldName, out string fieldGroupName)
        {
            // The last dot splits the name, so "a.b.c" gives group "a.b" and partial name "c";
            // ValidateNewFieldPartialNames splits on the first dot instead because it walks down
            // one level at a time.
            var dotIndex = fieldName.LastIndexOf('.');
            if (dotIndex >= 0)
            {
                fieldGroupName = fieldName.Substring(0, dotIndex);
                return fieldName.Substring(dotIndex + 1);
            }

            fieldGroupName = null;
            return fieldName;
        }

        /// <summary>
        /// Gets all fields of the specified name in this collection. As PDF permits multiple fields with the same name,
        /// this method is used to obtain all fields of the same name.
        /// </summary>
        /// <returns>The collection of all fields of the specified name.</returns>
        /// <param name="fieldName">The fully qualified name of a field.</param>
        internal IEnumerable<PdfField> GetAllFields(string fieldName)
        {
            foreach (var field in this)
            {
                if (string.Equals(field.Name, fieldName))
                    yield return field;
            }
        }

        internal IEnumerable<TField> GetAllFields<TField>(string fieldName) where TField : PdfField
        {
            foreach (var field in this)
            {
                if (string.Equals(field.Name, fieldName))
                    yield return (TField)field;
            }
        }

        private string GetNextUniqueChoiceValue(string fieldName)
        {
            // Choices are numbered from 1 and the first unused one is returned: if siblings use
            // Choice1 and Choice3, the result is Choice2.
            var siblingRadioButtons = new List<PdfRadioButtonField>(GetAllFields<PdfRadioButtonField>(fieldName));
            int i = 1;
            string choice = "Choice" + i;
            while (siblingRadioButtons.Any(f => f.Choice == choice))
            {
                choice = "Choice" + ++i;
            }
            return choice;
        }

        #endregion

        #region Enumerator

        /// <summary>
        /// Enumerates the elements of a PdfFieldCollection object, which is a collection of the terminal fields of an interactive form.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfField>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly PdfFieldCollection collection;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly Stack<IPdfFieldObject> fieldObjectStack;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            PdfField current;

            internal Enumerator(PdfFieldCollection collection)
            {
                this.collection = collection;
                fieldObjectStack = new Stack<IPdfFieldObject>();
                current = null;
                FillStack(this.collection.Form.FieldObjects);
            }

            /// <summary>
            /// Gets the element at the current position of this Enumerator object.
            /// </summary>
            /// <value>The element at the current position of this Enumerator object.</value>
            public PdfField Current
            {
                get { return current; }
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>true if the enumerator was advanced to the next element; false if the enumerator has passed the end of the collection.</returns>
            public bool MoveNext()
            {
                while (fieldObjectStack.Count > 0)
                {
                    // Depth-first walk: groups are expanded in place, so only terminal fields are
                    // yielded, in document order. Because FillStack pushes children in reverse,
                    // the first child is popped first, e.g. children A, B, C are pushed C, B, A
                    // and yielded A, B, C.
                    var item = fieldObjectStack.Pop();
                    if (item.IsTerminal)
                    {
                        current = (PdfField)item;
                        return true;
                    }

                    // Hierarchic field
                    FillStack(((PdfFieldGroup)item).FieldObjects);
                }

                current = null;
                return false;
            }

            /// <summary>
            /// Releases all resources used by the Enumerator object.
            /// </summary>
            public void Dispose()
            {
            }

            void FillStack(PdfFieldObjectCollection fieldObjects)
            {
                // A group with no child collection contributes nothing instead of throwing.
                if (fieldObjects != null)
                {
                    // Reverse push keeps the stack's pop order equal to collection order; pushing
                    // forward would enumerate siblings backwards.
                    for (int i = fieldObjects.Count - 1; i >= 0; i--)
                    {
                        fieldObjectStack.Push(fieldObjects[i]);
                    }
                }
            }

#pragma warning disable S2376
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object System.Collections.IEnumerator.Current
            {
                get { return current; }
            }

            void System.Collections.IEnumerator.Reset()
            {
                // Reset rebuilds the stack from the form's current fields, so changes made after
                // the enumerator was created are seen.
                current = null;
                fieldObjectStack.Clear();
                FillStack(collection.Form.FieldObjects);
            }
#pragma warning restore S2376
        }

        #endregion
    }
}
