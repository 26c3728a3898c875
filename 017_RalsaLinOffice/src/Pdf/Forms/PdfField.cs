/*
 * Wraps a PDF form-field widget dictionary as a typed field object. Field-level entries such as
 * FT, Ff, V, DV, DA and Q are resolved by walking up the Parent chain until a dictionary holds the
 * key. Writes go through FieldDictionary, which is the parent's dictionary when the widget is a
 * nameless kid of a field group. The full name is built from the T entries up the hierarchy.
 * Renaming goes through the form's field collection. CreateField reads the inherited FT and Ff
 * values and picks the concrete subclass for a dictionary.
 */
namespace RalsaLin.Office.Pdf.Forms
{
    using System;
    using System.Diagnostics;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Text;
    using RalsaLin.Office.Pdf.Actions;
    using RalsaLin.Office.Pdf.Annotations;
    using RalsaLin.Office.Pdf.Objects;

    /// <summary>
    /// A terminal field object that is also its own widget annotation; its annotation type is fixed
    /// to Widget and it supplies actions through the A and AA entries.
    /// </summary>
    internal abstract class PdfField : PdfAnnotation, IPdfFieldObject, IPdfActionProvider
    {
        #region static

        /// <summary>
        /// Descriptors for the field-level keys. FT, Ff, V and DV also appear in
        /// InheritableEntryInfos, so reads of them look up the Parent chain.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FTEntryInfo = new PdfDictionaryEntryInfo(
            key: "FT",
            type: PdfValueTypes.Name,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 440,
            versionMinimum: PdfVersion.PDF_1_0);

        /// <summary>
        /// Unlike the other descriptors, Parent is marked Indirect rather than Optional.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ParentEntryInfo = new PdfDictionaryEntryInfo(
            key: "Parent",
            type: PdfValueTypes.Dictionary,
            options: PdfValueOptions.Indirect,
            manipulationMinimum: 440,
            versionMinimum: PdfVersion.PDF_1_0);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TEntryInfo = new PdfDictionaryEntryInfo(
            key: "T",
            type: PdfValueTypes.String,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 441,
            versionMinimum: PdfVersion.PDF_1_0);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TUEntryInfo = new PdfDictionaryEntryInfo(
            key: "TU",
            type: PdfValueTypes.String,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 441,
            versionMinimum: PdfVersion.PDF_1_3);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FfEntryInfo = new PdfDictionaryEntryInfo(
            key: "Ff",
            type: PdfValueTypes.Number,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 441,
            versionMinimum: PdfVersion.PDF_1_0);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo(
            key: "V",
            type: PdfValueTypes.Various,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 441,
            versionMinimum: PdfVersion.PDF_1_0);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DVEntryInfo = new PdfDictionaryEntryInfo(
            key: "DV",
            type: PdfValueTypes.Various,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 441,
            versionMinimum: PdfVersion.PDF_1_0);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo(
            key: "A",
            type: PdfValueTypes.Dictionary,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 417,
            versionMinimum: PdfVersion.PDF_1_1);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AAEntryInfo = new PdfDictionaryEntryInfo(
            key: "AA",
            type: PdfValueTypes.Dictionary,
            options: PdfValueOptions.Optional,
            manipulationMinimum: 417,
            versionMinimum: PdfVersion.PDF_1_2);

        #endregion

        #region dynamic

        /// <summary>
        /// Created on first access to Actions and reused afterwards.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFieldActionCollection actions;

        #region constructors

        private protected PdfField(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        #endregion

        #region methods

        /// <summary>
        /// Print is turned on only when the initial bounds are non-empty, so a zero-size widget
        /// stays non-printing.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds)
        {
            SetAnnotationType(PdfAnnotationType.Widget);
            InitializeBounds(bounds);
            if (!bounds.IsEmpty)
                Print = true;
        }

        #endregion

        #region public

        public abstract PdfFieldType FieldType { get; }

        public sealed override PdfAnnotationType AnnotationType => PdfAnnotationType.Widget;

        public PdfFieldAppearance Appearance => (PdfFieldAppearance)AppearanceCore;

        /// <summary>
        /// Reading returns the dotted full name, not the T entry alone.
        /// </summary>
        public string Name
        {
            get
            {
                return GetFieldObjectFullName();
            }

            set
            {
                // An unchanged name skips validation and re-registration entirely.
                if (value == Name)
                    return;
                var fields = Form.Fields;
                var field = this;

                // Validation runs before RemoveField, so a rejected name leaves the field
                // registered under its old name.
                Form.Fields.ValidateNewFieldName(value, field.FieldType);
                fields.RemoveField(field);
                fields.AddField(field, value);
            }
        }

        /// <summary>
        /// Read and written on the widget's own dictionary with no parent lookup, unlike V and DV.
        /// </summary>
        public string Tooltip
        {
            get
            {
                return dictionary.GetValue<PdfString>(TUEntryInfo)?.ToString();
            }

            set
            {
                dictionary[TUEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        public bool Hidden
        {
            get
            {
                return HiddenCore;
            }

            set
            {
                HiddenCore = value;
            }
        }

        public bool Print
        {
            get
            {
                return PrintCore;
            }

            set
            {
                PrintCore = value;
            }
        }

        /// <summary>
        /// The getter may return a value stored on an ancestor. The setter writes to
        /// FieldDictionary, and a value that is not a PdfBasicObject fails the cast.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual object ValueCore
        {
            get
            {
                return this.GetInheritableValue(VEntryInfo);
            }

            set
            {
                FieldDictionary[VEntryInfo] = (PdfBasicObject)value;
            }
        }

        public object Value
        {
            get
            {
                return ValueCore;
            }

            set
            {
                ValueCore = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual object DefaultValueCore
        {
            get
            {
                return this.GetInheritableValue(DVEntryInfo);
            }

            set
            {
                FieldDictionary[DVEntryInfo] = (PdfBasicObject)value;
            }
        }

        public object DefaultValue
        {
            get
            {
                return DefaultValueCore;
            }

            set
            {
                DefaultValueCore = value;
            }
        }

        #endregion

        #region internal

        #region IPdfFieldObject

        /// <summary>
        /// Resolves to the parent group's collection, or to the form's top-level collection when
        /// the form contains this field, and otherwise null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldObjectCollection ParentCollection
        {
            get
            {
                if (Parent != null)
                    return Parent.FieldObjects;
                var form = this.Document?.Form;
                if (form != null && form.FieldObjects.Contains(this))
                    return form.FieldObjects;
                return null;
            }

            // Only the Parent entry is changed, and it is set to the collection's ParentField.
            // Neither collection's contents are touched here.
            set
            {
                Parent = value?.ParentField;
            }
        }

        /// <summary>
        /// The parent dictionary is wrapped in a PdfFieldGroup that GetOrCreateAttachedObject
        /// creates or reuses. The isIndirect result is ignored here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldGroup Parent
        {
            get
            {
                bool isIndirect;
                return PdfFieldGroup.GetParent(dictionary, true, out isIndirect)?.GetOrCreateAttachedObject<PdfFieldGroup>();
            }

            private set
            {
                dictionary[ParentEntryInfo] = value?.Dictionary;
            }
        }

        /// <summary>
        /// Walks Parent links to the topmost dictionary and returns this field when it has no
        /// parent. Wherever GetParent reports a Parent entry as not indirect, that entry is removed
        /// from the dictionary it was read from.
        /// </summary>
        internal IPdfFieldObject GetRoot()
        {
            var parent = PdfFieldGroup.GetParent(dictionary, true, out var isIndirect);
            if (!isIndirect)
                dictionary.Remove(ParentEntryInfo.Key);

            if (parent == null)
                return this;

            var grandParent = PdfFieldGroup.GetParent(parent, true, out isIndirect);
            if (!isIndirect)
                parent.Remove(ParentEntryInfo.Key);

            // Each pass moves one level up. The loop ends on the first dictionary whose parent is
            // null, and that dictionary becomes the root group.
            while (grandParent != null)
            {
                parent = grandParent;
                grandParent = PdfFieldGroup.GetParent(parent, true, out isIndirect);
                if (!isIndirect)
                    parent.Remove(ParentEntryInfo.Key);
            }

            return parent.GetOrCreateAttachedObject<PdfFieldGroup>();
        }

        /// <summary>
        /// The T entry of this dictionary only; it is never inherited.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string PartialName
        {
            get
            {
                return (dictionary[TEntryInfo] as PdfString)?.ToString();
            }

            set
            {
                dictionary[TEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        /// <summary>
        /// True for a widget that hangs under a field and has no T name of its own, meaning it is
        /// one widget of that parent field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsGroupedWidget => Parent != null && string.IsNullOrEmpty(PartialName);

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfInteractiveForm Form => ParentCollection?.Form;

        /// <summary>
        /// For a grouped widget, field-level writes go to the parent's dictionary so every sibling
        /// widget sees them. Otherwise they go to the widget's own dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary FieldDictionary
        {
            get
            {
                if (!IsGroupedWidget)
                    return dictionary;
                return Parent.Dictionary;
            }
        }

        /// <summary>
        /// A missing or unrecognised FT yields the enum's default value instead of null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfFieldObjectType FieldObjectType
        {
            get
            {
                return PdfEnum.GetEnum<PdfFieldObjectType>((PdfName)this.GetInheritableValue(FTEntryInfo)).GetValueOrDefault();
            }

            set
            {
                FieldDictionary[FTEntryInfo] = PdfEnum.GetName<PdfFieldObjectType>(value);
            }
        }

        /// <summary>
        /// The setter updates both the Ff bit and the annotation-level ReadOnlyCore, keeping them
        /// in step.
        /// </summary>
        public bool ReadOnly
        {
            get
            {
                return FieldFlags.Has(PdfFieldFlags.ReadOnly);
            }

            set
            {
                FieldFlags = FieldFlags.Set(PdfFieldFlags.ReadOnly, value);
                ReadOnlyCore = value;
            }
        }

        /// <summary>
        /// Reads Ff from this dictionary or the nearest ancestor that has it; a missing Ff gives 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldFlags FieldFlags
        {
            get
            {
                var pdfInteger = (PdfInteger)this.GetInheritableValue(FfEntryInfo);
                if (pdfInteger == null)
                    return 0;
                return (PdfFieldFlags)pdfInteger.Value;
            }

            set
            {
                // A zero flag set stores null rather than 0. For example, setting ReadOnly and
                // then clearing it leaves no explicit 0 value.
                FieldDictionary[FfEntryInfo] = value != 0 ? PdfInteger.Create((int)value) : null;
            }
        }

        /// <summary>
        /// Raw V access. Unlike ValueCore, the setter passes the object through AsSettable before
        /// storing it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfBasicObject VEntry
        {
            get
            {
                return this.GetInheritableValue(VEntryInfo);
            }

            set
            {
                FieldDictionary[VEntryInfo] = value?.AsSettable();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfBasicObject DVEntry
        {
            get
            {
                return this.GetInheritableValue(DVEntryInfo);
            }

            set
            {
                FieldDictionary[DVEntryInfo] = value?.AsSettable();
            }
        }

        public PdfFieldActionCollection Actions => actions ?? (actions = new PdfFieldActionCollection(this));

        #endregion

        #region explicit interface implementations

        #region IPdfFieldObject

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldObjectCollection IPdfFieldObject.ParentCollection
        {
            get
            {
                return ParentCollection;
            }

            set
            {
                ParentCollection = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IPdfFieldObject.PartialName
        {
            get
            {
                return PartialName;
            }
        }

        /// <summary>
        /// Always true, so this object is a leaf in the field tree.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfFieldObject.IsTerminal
        {
            get
            {
                return true;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFieldObject.Dictionary
        {
            get
            {
                return dictionary;
            }
        }

        #endregion

        #region IPdfActionProvider

        /// <summary>
        /// The getter prefers the A entry and falls back to the U entry of the AA dictionary. The
        /// setter writes A and then calls PdfAdditionalActions.RemoveMouseUp on the same
        /// dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfActionProvider.First
        {
            get
            {
                var result = dictionary[AEntryInfo];
                if (result == null)
                    result = ((PdfDictionary)dictionary[AAEntryInfo])?[PdfAdditionalActions.UEntryInfo];
                return (PdfDictionary)result;
            }
            set
            {
                dictionary[AEntryInfo] = value?.AsSettable(false);
                PdfAdditionalActions.RemoveMouseUp(dictionary);
            }
        }

        #endregion

        #endregion

        /// <summary>
        /// A null Value prints as empty. For example, a text field named "a.b" with no value gives
        /// Text 'a.b' = .
        /// </summary>
        public override string ToString()
        {
            return FieldType.ToString() + " '" + Name + "' = " + (Value ?? string.Empty).ToString();
        }

        internal PdfIndirectObject MakeValueIndirect() => dictionary.MakeIndirect(VEntryInfo.Key);

        /// <summary>
        /// When the source belongs to another document, the source-to-target mapping is registered
        /// first, so GetOrClone of the metadata stream can resolve it in the target.
        /// </summary>
        internal virtual void CloneMembersBeforeInsert(PdfField source)
        {
            var document = Document;
            if (document != source.Document)
                document.cloneContext.Set(source.Source, Source);

            CloneValueMembersBeforeInsert(source);
            // The metadata stream is copied through the clone context rather than shared between
            // documents.
            if (source.Dictionary[MetadataEntryInfo] is PdfStream metadata)
                dictionary[MetadataEntryInfo] = document.cloneContext.GetOrClone(metadata);
            // Flags are copied after the values and are written through FieldDictionary.
            FieldFlags = source.FieldFlags;
        }

        /// <summary>
        /// Subclasses override this to copy type-specific values; the base copies V and DV,
        /// including values inherited by the source.
        /// </summary>
        internal virtual void CloneValueMembersBeforeInsert(PdfField source)
        {
            VEntry = source.VEntry;
            DVEntry = source.DVEntry;
        }

        internal virtual void CloneMembersAfterInsert(PdfField source)
        {
        }

        /// <summary>
        /// Keys that may be inherited from ancestors. Subclasses can extend the list, and
        /// SetInheritedValues, ClearInheritableValues and MoveInheritableValues all iterate it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual IEnumerable<PdfDictionaryEntryInfo> InheritableEntryInfos
        {
            get
            {
                yield return FTEntryInfo;
                yield return FfEntryInfo;
                yield return VEntryInfo;
                yield return DVEntryInfo;
                yield return PdfAppearance.DAEntryInfo;
                yield return PdfAppearance.QEntryInfo;
            }
        }

        /// <summary>
        /// Copies down onto this dictionary any listed entry it lacks but an ancestor holds, so the
        /// field keeps those values without relying on its parents.
        /// </summary>
        internal void SetInheritedValues()
        {
            foreach (var entryInfo in InheritableEntryInfos)
                SetInheritedValue(entryInfo);
        }

        private void SetInheritedValue(PdfDictionaryEntryInfo entryInfo)
        {
            if (Dictionary[entryInfo] == null)
            {
                var value = this.GetInheritableValue(entryInfo);
                // Plain values are stored as they are, while containers go through
                // AsSettable(true).
                if (value != null)
                    Dictionary[entryInfo] = value.IsValue ? value : ((PdfBasicContainer)value).AsSettable(true);
            }
        }

        /// <summary>
        /// Returns this dictionary's entry, or the first one found walking up Parent links, or
        /// null. For example, a widget without V under a parent with V yields the parent's V.
        /// </summary>
        private static PdfBasicObject GetInheritableValue(PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo)
        {
            var result = dictionary[entryInfo];
            while (result == null)
            {
                // Whether the Parent link is indirect does not matter here, and no entry is
                // removed, unlike in GetRoot.
                dictionary = PdfFieldGroup.GetParent(dictionary, true, out var isIndirect);
                if (dictionary == null)
                    break;
                result = dictionary[entryInfo];
            }
            return result;
        }

        internal PdfBasicObject GetInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            return GetInheritableValue(Dictionary, entryInfo);
        }

        /// <summary>
        /// Removes the listed entries from this dictionary only; ancestors keep theirs, so later
        /// reads may still find inherited values.
        /// </summary>
        internal void ClearInheritableValues()
        {
            foreach (var entryInfo in InheritableEntryInfos)
                ClearInheritableValue(entryInfo);
        }

        private void ClearInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            Dictionary[entryInfo] = null;
        }

        internal void MoveInheritableValues()
        {
            foreach (var entryInfo in InheritableEntryInfos)
                MoveInheritableValue(entryInfo);
        }

        /// <summary>
        /// Moves an entry present on this dictionary up to the parent. Parent must be set whenever
        /// any listed entry is present, since its dictionary is dereferenced.
        /// </summary>
        private void MoveInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            var value = Dictionary[entryInfo];
            if (value != null)
            {
                Dictionary[entryInfo] = null;
                Parent.Dictionary[entryInfo] = value.AsSettable();
            }
        }

        /// <summary>
        /// Prepends each non-empty partial name while walking up through ParentCollection. For
        /// example, "zip" under "address" under "form" builds "zip", then "address.zip", then
        /// "form.address.zip".
        /// </summary>
        private string GetFieldObjectFullName()
        {
            var result = new StringBuilder();
            var fieldObject = (IPdfFieldObject)this;
            while (fieldObject != null)
            {
                // Empty names are skipped, so a grouped widget reports its parent field's name.
                if (!string.IsNullOrEmpty(fieldObject.PartialName))
                    result.Insert(0, result.Length == 0 ? fieldObject.PartialName : $"{fieldObject.PartialName}{'.'}");
                fieldObject = fieldObject.ParentCollection?.ParentField;
            }
            return result.ToString();
        }

        /// <summary>
        /// FT and Ff are both read with inheritance, so a kid dictionary is classified by its
        /// ancestors' entries. A missing Ff counts as 0.
        /// </summary>
        internal static PdfField CreateField(PdfDictionary dictionary)
        {
            var fieldFlags = (PdfFieldFlags)(((PdfInteger)GetInheritableValue(dictionary, FfEntryInfo))?.Value ?? 0);
            var fieldObjectType = PdfEnum.GetEnum<PdfFieldObjectType>(GetFieldObjectTypeEntry(dictionary));
            switch (fieldObjectType)
            {
                case PdfFieldObjectType.Button:
                    // Pushbutton is tested before Radio, so a button with both bits becomes a push
                    // button, and one with neither becomes a check box.
                    if (fieldFlags.Has(PdfFieldFlags.Pushbutton))
                        return new PdfButtonField(dictionary);
                    if (fieldFlags.Has(PdfFieldFlags.Radio))
                        return new PdfRadioButtonField(dictionary);
                    return new PdfCheckBoxField(dictionary);
                case PdfFieldObjectType.Text:
                    return new PdfTextField(dictionary);
                case PdfFieldObjectType.Choice:
                    if (fieldFlags.Has(PdfFieldFlags.Combo))
                        return new PdfDropdownField(dictionary);
                    return new PdfListBoxField(dictionary);
                case PdfFieldObjectType.Signature:
                    return new PdfSignatureField(dictionary);
                // A missing or unrecognised FT ends up here.
                default:
                    return new PdfUnknownField(dictionary);
            }
        }

        /// <summary>
        /// FT looked up through the Parent chain, or null when no dictionary in the chain has it.
        /// </summary>
        internal static PdfName GetFieldObjectTypeEntry(PdfDictionary dictionary)
        {
            return (PdfName)GetInheritableValue(dictionary, FTEntryInfo);
        }

        #endregion
    }
}
