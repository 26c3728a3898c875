/*
 * Models a terminal form field that is also a widget annotation and keeps its entries in a PDF
 * dictionary. Reads of field entries such as FT, Ff, V and DV walk up the Parent chain through
 * GetInheritableValue. Writes go through FieldDictionary, which targets the parent when the widget
 * has no partial name of its own. Full names are built from the partial names along the parent
 * collections, and CreateField picks the concrete subclass from the inherited FT and Ff entries.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    /// <summary>
    /// Every instance is a leaf of the field tree: IsTerminal always returns true and
    /// AnnotationType is fixed to Widget.
    /// </summary>
    internal abstract class PdfField : PdfAnnotation, IPdfFieldObject, IPdfActionProvider
    {
        #region static

        /// <summary>
        /// Each descriptor pairs a dictionary key with its value type, the lowest PDF version and
        /// options; V and DV allow various types because their form depends on the field kind.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo FTEntryInfo = new PdfDictionaryEntryInfo("FT", PdfValueTypes.Name, 440, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ParentEntryInfo = new PdfDictionaryEntryInfo("Parent", PdfValueTypes.Dictionary, 440, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo TEntryInfo = new PdfDictionaryEntryInfo("T", PdfValueTypes.String, 441, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo TUEntryInfo = new PdfDictionaryEntryInfo("TU", PdfValueTypes.String, 441, PdfVersion.PDF_1_3, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo FfEntryInfo = new PdfDictionaryEntryInfo("Ff", PdfValueTypes.Number, 441, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Various, 441, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DVEntryInfo = new PdfDictionaryEntryInfo("DV", PdfValueTypes.Various, 441, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// A and AA back IPdfActionProvider.First, which prefers A and falls back to the mouse-up
        /// entry of AA.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo("A", PdfValueTypes.Dictionary, 417, PdfVersion.PDF_1_1, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo AAEntryInfo = new PdfDictionaryEntryInfo("AA", PdfValueTypes.Dictionary, 417, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

        #endregion

        /// <summary>
        /// Created on the first read of Actions and then reused.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFieldActionCollection actions;

        public abstract PdfFieldType FieldType
        {
            get;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfInteractiveForm Form => ParentCollection?.Form;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsGroupedWidget
        {
            get
            {
                return Parent != null && string.IsNullOrEmpty(PartialName);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary FieldDictionary
        {
            get
            {
                if (IsGroupedWidget)
                {
                    return Parent.Dictionary;
                }

                return dictionary;
            }
        }

        private protected PdfField(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        /// <summary>
        /// Empty bounds leave the Print flag as it is, so only widgets with a real rectangle are
        /// made printable.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds)
        {
            SetAnnotationType(PdfAnnotationType.Widget);
            InitializeBounds(bounds);

            if (!bounds.IsEmpty)
            {
                Print = true;
            }
        }

        public sealed override PdfAnnotationType AnnotationType
        {
            get
            {
                return PdfAnnotationType.Widget;
            }
        }

        public PdfFieldAppearance Appearance
        {
            get
            {
                return (PdfFieldAppearance)AppearanceCore;
            }
        }

        public string Name
        {
            get
            {
                return GetFieldObjectFullName(this);
            }
            set
            {
                // Setting the current full name does nothing. Otherwise the field must sit in a
                // form, because Form.Fields is dereferenced. The new name is validated against the
                // field type first, and only then is the field removed and added again under the
                // new name.
                if (value != Name)
                {
                    var fields = Form.Fields;
                    PdfField @field = this;
                    var type = @field.FieldType;
                    fields.ValidateNewFieldName(value, type);

                    fields.RemoveField(@field);
                    fields.AddField(@field, value);
                }
            }
        }

        public string Tooltip
        {
            // TU is read and written on this widget's own dictionary and is not inherited.
            get { return dictionary.GetValue<PdfString>(TUEntryInfo)?.ToString(); }
            set { dictionary[TUEntryInfo] = PdfString.CreateOrNull(value); }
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

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual object ValueCore
        {
            // Reads fall back to the nearest ancestor's V. The setter casts to PdfBasicObject, so
            // a value of any other type throws InvalidCastException.
            get { return (object)this.GetInheritableValue(VEntryInfo); }
            set { FieldDictionary[VEntryInfo] = (PdfBasicObject)value; }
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
            get { return (object)this.GetInheritableValue(DVEntryInfo); }
            set { FieldDictionary[DVEntryInfo] = (PdfBasicObject)value; }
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

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldObjectCollection ParentCollection
        {
            get
            {
                // A nested field reports its parent group's children. A top-level field reports
                // the form's root collection only when that collection contains it, so a field
                // that is not yet inserted gets null.
                if (Parent != null)
                {
                    return Parent.FieldObjects;
                }

                var form = Document?.Form;
                if (form != null && form.FieldObjects.Contains(this))
                {
                    return form.FieldObjects;
                }

                return null;
            }
            set
            {
                // Only the Parent entry changes: a collection whose ParentField is null clears the
                // link, and the collection itself is not touched here.
                Parent = value?.ParentField;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldGroup Parent
        {
            get
            {
                return PdfFieldGroup.GetParent(dictionary, true, out _)?.GetOrCreateAttachedObject<PdfFieldGroup>();
            }
            private set
            {
                dictionary[ParentEntryInfo] = value != null ? value.Dictionary : null;
            }
        }

        /// <summary>
        /// Finds the topmost ancestor and detaches the chain on the way. Each dictionary on the
        /// path, this field's own included, loses its Parent entry unless GetParent reports that
        /// link as corrupted. For field → A → B it removes both links and returns B's
        /// PdfFieldGroup; with no parent it returns this field.
        /// </summary>
        internal IPdfFieldObject GetRoot()
        {
            var currentParent = PdfFieldGroup.GetParent(dictionary, true, out var corrupted);
            if (!corrupted)
            {
                dictionary.Remove(ParentEntryInfo.Key);
            }

            if (currentParent == null)
            {
                return this;
            }

            var nextParent = PdfFieldGroup.GetParent(currentParent, true, out corrupted);
            if (!corrupted)
            {
                currentParent.Remove(ParentEntryInfo.Key);
            }

            while (nextParent != null)
            {
                currentParent = nextParent;
                nextParent = PdfFieldGroup.GetParent(currentParent, true, out corrupted);
                if (!corrupted)
                {
                    currentParent.Remove(ParentEntryInfo.Key);
                }
            }

            return currentParent.GetOrCreateAttachedObject<PdfFieldGroup>();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string PartialName
        {
            // Read from this dictionary only and never inherited, so a grouped widget returns
            // null.
            get { return ((PdfString)dictionary[TEntryInfo])?.ToString(); }
            set { dictionary[TEntryInfo] = PdfString.CreateOrNull(value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfFieldObjectType FieldObjectType
        {
            // An absent or unrecognized FT name yields the enum's default value instead of null.
            get { return PdfEnum.GetEnum<PdfFieldObjectType>((PdfName)this.GetInheritableValue(FTEntryInfo)).GetValueOrDefault(); }
            set { FieldDictionary[FTEntryInfo] = PdfEnum.GetName<PdfFieldObjectType>(value); }
        }

        public bool ReadOnly
        {
            get
            {
                return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.ReadOnly);
            }
            set
            {
                // The ReadOnly bit in Ff and ReadOnlyCore are updated together so that both carry
                // the same value.
                FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.ReadOnly, value);
                ReadOnlyCore = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFieldFlags FieldFlags
        {
            get
            {
                var value = (PdfInteger)this.GetInheritableValue(FfEntryInfo);
                return value == null ? PdfFieldFlags.None : (PdfFieldFlags)value.Value;
            }
            set
            {
                // Zero flags drop the Ff entry instead of writing 0. Because the getter inherits,
                // a field cleared this way then reports its ancestor's flags.
                FieldDictionary[FfEntryInfo] = value == 0 ? null : PdfInteger.Create((int)value);
            }
        }

        /// <summary>
        /// Raw V and DV access without the cast of ValueCore. The setters pass the object through
        /// AsSettable before storing it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfBasicObject VEntry
        {
            get { return this.GetInheritableValue(VEntryInfo); }
            set { FieldDictionary[VEntryInfo] = value?.AsSettable(); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfBasicObject DVEntry
        {
            get { return this.GetInheritableValue(DVEntryInfo); }
            set { FieldDictionary[DVEntryInfo] = value?.AsSettable(); }
        }

        public PdfFieldActionCollection Actions => actions ?? (actions = new PdfFieldActionCollection(this));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldObjectCollection IPdfFieldObject.ParentCollection
        {
            get { return ParentCollection; }
            set { ParentCollection = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IPdfFieldObject.PartialName
        {
            get { return PartialName; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfFieldObject.IsTerminal
        {
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFieldObject.Dictionary
        {
            get { return dictionary; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfActionProvider.First
        {
            // Prefers the A entry and otherwise takes the U entry of AA. The setter writes A and
            // removes the mouse-up action, so the first action lives in one place only.
            get
            {
                var action = dictionary[AEntryInfo] ?? ((PdfDictionary)dictionary[AAEntryInfo])?[PdfAdditionalActions.UEntryInfo];
                return (PdfDictionary)action;
            }
            set
            {
                dictionary[AEntryInfo] = value?.AsSettable(false);
                PdfAdditionalActions.RemoveMouseUp(dictionary);
            }
        }

        public override string ToString()
        {
            // Prints the field type, the quoted full name and the value, with nothing after "= "
            // when Value is null.
            return FieldType + " '" + Name + "' = " + (Value ?? string.Empty);
        }

        internal PdfIndirectObject MakeValueIndirect()
        {
            return dictionary.MakeIndirect(VEntryInfo.Key);
        }

        /// <summary>
        /// When the source belongs to another document, its Source is first mapped to this field's
        /// Source in the clone context. Metadata then goes through GetOrClone, V and DV are copied
        /// by the virtual CloneValueMembersBeforeInsert, and Ff is copied last.
        /// </summary>
        internal virtual void CloneMembersBeforeInsert(PdfField source)
        {
            var document = Document;
            if (document != source.Document)
            {
                document.cloneContext.Set(source.Source, Source);
            }

            CloneValueMembersBeforeInsert(source);

            var metadata = (PdfStream)source.Dictionary[PdfObject.MetadataEntryInfo];
            if (metadata != null)
            {
                dictionary[PdfObject.MetadataEntryInfo] = document.cloneContext.GetOrClone(metadata);
            }

            FieldFlags = source.FieldFlags;
        }

        internal virtual void CloneValueMembersBeforeInsert(PdfField source)
        {
            VEntry = source.VEntry;
            DVEntry = source.DVEntry;
        }

        /// <summary>
        /// Virtual and empty at this level.
        /// </summary>
        internal virtual void CloneMembersAfterInsert(PdfField source)
        {
        }

        /// <summary>
        /// These are the keys that may be inherited from ancestors. The set, clear and move helpers
        /// below all iterate this list, so extending it extends all three.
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
        /// Fills each listed entry that is missing on this dictionary from the nearest ancestor,
        /// which makes the widget independent of its parent for those keys.
        /// </summary>
        internal void SetInheritedValues()
        {
            foreach (var entryInfo in InheritableEntryInfos)
            {
                SetInheritedValue(entryInfo);
            }
        }

        private void SetInheritedValue(PdfDictionaryEntryInfo entryInfo)
        {
            if (Dictionary[entryInfo] == null)
            {
                var value = this.GetInheritableValue(entryInfo);
                if (value != null)
                {
                    // Plain values are stored as they are, while containers go through
                    // AsSettable(true).
                    Dictionary[entryInfo] = value.IsValue ? value : ((PdfBasicContainer)value).AsSettable(true);
                }
            }
        }

        /// <summary>
        /// Walks from the given dictionary up the Parent chain and returns the first non-null
        /// entry, or null past the topmost ancestor. The corrupted flag from GetParent is not
        /// consulted.
        /// </summary>
        private static PdfBasicObject GetInheritableValue(PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo)
        {
            var value = dictionary[entryInfo];
            while (value == null)
            {
                dictionary = PdfFieldGroup.GetParent(dictionary, true, out bool corrupted);
                if (dictionary == null)
                {
                    break;
                }

                value = dictionary[entryInfo];
            }

            return value;
        }

        internal PdfBasicObject GetInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            return GetInheritableValue(Dictionary, entryInfo);
        }

        internal void ClearInheritableValues()
        {
            foreach (var entryInfo in InheritableEntryInfos)
            {
                ClearInheritableValue(entryInfo);
            }
        }

        /// <summary>
        /// Clears only this dictionary and not FieldDictionary, so the values a grouped widget
        /// shares through its parent stay in place.
        /// </summary>
        private void ClearInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            Dictionary[entryInfo] = null;
        }

        /// <summary>
        /// Pushes this field's own inheritable entries up to Parent, overwriting the parent's
        /// entries, and removes them here. Parent must be non-null whenever at least one entry is
        /// present.
        /// </summary>
        internal void MoveInheritableValues()
        {
            foreach (var entryInfo in InheritableEntryInfos)
            {
                MoveInheritableValue(entryInfo);
            }
        }

        private void MoveInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            PdfBasicObject value = Dictionary[entryInfo];
            if (value != null)
            {
                Dictionary[entryInfo] = null;
                Parent.Dictionary[entryInfo] = value.AsSettable();
            }
        }

        /// <summary>
        /// Follows each ParentCollection's ParentField upward and prepends every non-empty partial
        /// name, followed by a period ((char)46) when something is already there. Example: an
        /// unnamed widget under field city under group address gives "city" and then
        /// "address.city"; unnamed levels add nothing.
        /// </summary>
        internal static string GetFieldObjectFullName(IPdfFieldObject fieldObject)
        {
            StringBuilder name = new StringBuilder();

            for (IPdfFieldObject field = fieldObject; field != null; field = field.ParentCollection?.ParentField)
            {
                if (!string.IsNullOrEmpty(field.PartialName))
                {
                    name.Insert(0, name.Length == 0 ? field.PartialName : string.Format("{0}{1}", field.PartialName, (char)46));
                }
            }

            return name.ToString();
        }

        /// <summary>
        /// Buttons test Pushbutton before Radio, so both flags give a PdfButtonField and neither
        /// gives a check box. A Choice field with Combo becomes a dropdown and otherwise a list
        /// box. A missing FT, or a kind outside the four handled cases, yields PdfUnknownField.
        /// </summary>
        internal static PdfField CreateField(PdfDictionary dictionary)
        {
            // Ff is inherited too, so flags set only on an ancestor still decide the subclass; a
            // missing Ff counts as 0.
            PdfFieldFlags flags = (PdfFieldFlags)(((PdfInteger)GetInheritableValue(dictionary, FfEntryInfo))?.Value ?? 0);
            var fieldType = PdfEnum.GetEnum<PdfFieldObjectType>(GetFieldObjectTypeEntry(dictionary));
            if (fieldType != null)
            {
                {
                    switch (fieldType)
                    {
                        case PdfFieldObjectType.Button:
                            if (PdfFieldFlagsHelper.Has(flags, PdfFieldFlags.Pushbutton))
                            {
                                return new PdfButtonField(dictionary);
                            }

                            if (PdfFieldFlagsHelper.Has(flags, PdfFieldFlags.Radio))
                            {
                                return new PdfRadioButtonField(dictionary);
                            }

                            return new PdfCheckBoxField(dictionary);

                        case PdfFieldObjectType.Text:
                            return new PdfTextField(dictionary);

                        case PdfFieldObjectType.Choice:
                            if (PdfFieldFlagsHelper.Has(flags, PdfFieldFlags.Combo))
                            {
                                return new PdfDropdownField(dictionary);
                            }

                            return new PdfListBoxField(dictionary);

                        case PdfFieldObjectType.Signature:
                            return new PdfSignatureField(dictionary);
                    }
                }
            }

            return new PdfUnknownField(dictionary);
        }

        internal static PdfName GetFieldObjectTypeEntry(PdfDictionary dictionary)
        {
            return (PdfName)GetInheritableValue(dictionary, FTEntryInfo);
        }
    }
}
