/*
 * Represents a signature form field whose value is a signature dictionary, and signs or timestamps
 * that field through the owning interactive form. Every Sign overload and Timestamp lead into
 * SignOrTimestamp. That method lets an existing signature overwrite its content, or else registers
 * a pending signature with the form, builds a new one through the signer, enforces the single
 * author signature rule and stores it with SetValue. Value and LockedFields accept only null in
 * their setters; non-null values come from signing and from SetLockedFields, whose overloads build
 * a new collection and store it under the Lock entry.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms {
    sealed class PdfSignatureField: PdfField {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo LockEntryInfo = new PdfDictionaryEntryInfo("Lock",
            PdfValueTypes.Dictionary, 454, PdfVersion.PDF_1_5, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureAppearance appearance;

        internal static PdfSignatureField Create(PdfRectangle bounds) {
            PdfSignatureField field = new PdfSignatureField(PdfDictionary.Create());
            field.Initialize(bounds);

            return field;
        }

        /// <summary>
        /// Registers a factory so that dictionaries attached as collection objects are wrapped as
        /// signature fields.
        /// </summary>
        static PdfSignatureField() => PdfBasicCollection.RegisterAttachedObjectFactory(
            PdfObjectFactory.FromDictionary(dictionary => new PdfSignatureField(dictionary)));

        internal PdfSignatureField(PdfDictionary dictionary): base(dictionary) {
        }

        /// <summary>
        /// Runs the base initialization first, then marks the new field's object type as a
        /// signature.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds) {
            base.Initialize(bounds);
            this.FieldObjectType = PdfFieldObjectType.Signature;
        }

        public override PdfFieldType FieldType => PdfFieldType.Signature;

        public PdfSignatureAppearance Appearance => this.appearance ??= new PdfSignatureAppearance(this);

        private protected override PdfAppearance AppearanceCore => this.Appearance;

        private protected override Object ValueCore {
            get => this.Value;
            set => this.Value = (PdfSignature)value;
        }

        public PdfSignature Value {
            // The stored value is a dictionary; the attached-object lookup hands back the same
            // PdfSignature wrapper for that dictionary instead of building a new one on each read.
            get => ((PdfDictionary)base.ValueCore)?.GetOrCreateAttachedObject<PdfSignature>();

            set {
                if (value != null) {
                    throw new InvalidOperationException("The signature field's value can be set to null only (thus " +
                        $"removing the signature from the field). To set a non-null value, use any {nameof(this.Sign)} " +
                        "method instead.");
                }

                this.SetValue(value);
            }
        }

        public Boolean Required {
            get => this.FieldFlags.Has(PdfFieldFlags.Required);
            set => this.FieldFlags = this.FieldFlags.Set(PdfFieldFlags.Required, value);
        }

        /// <summary>
        /// Stores the signature's indirect parent rather than the dictionary, then refreshes the
        /// appearance. Only clearing the value asks the form to recompute its signature flags.
        /// </summary>
        void SetValue(PdfSignature value) {
            base.ValueCore = value?.Dictionary.IndirectParent;
            this.Appearance.OnChanged();

            if (value == null) {
                this.Form?.InvalidateSignatureFlags();
            }
        }

        public PdfSignatureLockedFieldCollection LockedFields {
            get => ((PdfDictionary)this.dictionary[LockEntryInfo])?.
                GetOrCreateAttachedObject<PdfSignatureLockedFieldCollection>();

            set {
                if (value != null) {
                    throw new InvalidOperationException("The signature field's LockedFields property can be set to null only " +
                        $"(thus removing the entry from the field). To set a non-null value, use any {nameof(this.SetLockedFields)} " +
                        $"method instead.");
                }

                // Assigning null removes the Lock key entirely instead of storing an empty entry.
                this.dictionary.Remove(LockEntryInfo.Key);
            }
        }

        public PdfSignatureLockedFieldCollection SetLockedFields() {
            PdfSignatureLockedFieldCollection collection = PdfSignatureLockedFieldCollection.Create();
            // Replaces any earlier Lock entry with an empty collection stored indirectly.
            this.dictionary[LockEntryInfo] = collection.Dictionary.IndirectParent;

            return collection;
        }

        PdfSignatureLockedFieldCollection SetLockedFields(Boolean excluded, IEnumerable<String> fieldNames,
            Int32? count, String paramName) {
            // An empty sequence is rejected with the same ArgumentNullException as null, naming
            // the caller's parameter.
            if (fieldNames == null || !fieldNames.Any()) {
                throw new ArgumentNullException(paramName, "The parameter is either null or an empty sequence.");
            }

            PdfSignatureLockedFieldCollection collection = PdfSignatureLockedFieldCollection.Create(
                excluded, fieldNames, count);

            this.dictionary[LockEntryInfo] = collection.Dictionary.IndirectParent;

            return collection;
        }

        /// <summary>
        /// Overloads without excluded pass false. Array overloads also pass their length as the
        /// count, while enumerable overloads pass null. For example, three field objects give their
        /// three names and a count of 3.
        /// </summary>
        public PdfSignatureLockedFieldCollection SetLockedFields(Boolean excluded, IEnumerable<String> fieldNames) =>
            this.SetLockedFields(excluded, fieldNames, null, nameof(fieldNames));

        public PdfSignatureLockedFieldCollection SetLockedFields(Boolean excluded, params String[] fieldNames) =>
            this.SetLockedFields(excluded, fieldNames, fieldNames?.Length, nameof(fieldNames));

        public PdfSignatureLockedFieldCollection SetLockedFields(Boolean excluded, IEnumerable<PdfField> fields) =>
            this.SetLockedFields(excluded, fields?.Select(field => field.Name), null, nameof(fields));

        public PdfSignatureLockedFieldCollection SetLockedFields(Boolean excluded, params PdfField[] fields) =>
            this.SetLockedFields(excluded, fields?.Select(field => field.Name), fields?.Length, nameof(fields));

        public PdfSignatureLockedFieldCollection SetLockedFields(IEnumerable<String> fieldNames) =>
            this.SetLockedFields(false, fieldNames, null, nameof(fieldNames));

        public PdfSignatureLockedFieldCollection SetLockedFields(params String[] fieldNames) =>
            this.SetLockedFields(false, fieldNames, fieldNames?.Length, nameof(fieldNames));

        public PdfSignatureLockedFieldCollection SetLockedFields(IEnumerable<PdfField> fields) =>
            this.SetLockedFields(false, fields?.Select(field => field.Name), null, nameof(fields));

        public PdfSignatureLockedFieldCollection SetLockedFields(params PdfField[] fields) =>
            this.SetLockedFields(false, fields?.Select(field => field.Name), fields?.Length, nameof(fields));

        public PdfSignature Sign(String digitalIdFileName, String digitalIdPassword) =>
            this.Sign(new PdfSigner(digitalIdFileName, digitalIdPassword));

        public PdfSignature Sign(Object digitalIdSource) => this.Sign(new PdfSigner(digitalIdSource));

        /// <summary>
        /// Wraps a delegate that signs the given stream. The estimated length is handed to the
        /// external signer along with the format.
        /// </summary>
        public PdfSignature Sign(Func<Stream, Byte[]> signer, PdfSignatureFormat signatureFormat,
            Int32 estimatedSignatureContentsLength) => this.Sign(new PdfExternalSigner(
                signer, signatureFormat, estimatedSignatureContentsLength));

        public PdfSignature Sign(PdfSigner signer) => this.SignOrTimestamp(signer, nameof(signer));

        public PdfSignature Timestamp(PdfTimestamper timestamper) => this.SignOrTimestamp(timestamper, nameof(timestamper));

        PdfSignature SignOrTimestamp(IPdfSigner signerOrTimestamper, String paramName) {
            // Checks run in this order: a null signer, then a field outside any form, then an
            // existing signature.
            if (signerOrTimestamper == null) {
                throw new ArgumentNullException(paramName);
            }

            PdfInteractiveForm interactiveForm = this.Form;

            if (interactiveForm == null) {
                throw new InvalidOperationException(Messages.SignatureFieldNotContainedInForm(this.Name));
            }

            PdfSignature signature = this.Value;

            // When the field already holds a signature that accepts the new content, that same
            // object is returned, and no pending signature or author check takes place.
            if (signature != null && signature.OverwriteContent(signerOrTimestamper)) {
                return signature;
            }

            // The form records the pending signature before the signer builds the PdfSignature for
            // this field.
            interactiveForm.SetPendingSignature(this, signerOrTimestamper);
            signature = signerOrTimestamper.InitializeSignature(this);

            if (signature.IsAuthorSignature) {
                // This field's value is not yet set at this point, so the check fails only when
                // some signature field already has a value. That includes this field if it held a
                // signature that refused the overwrite.
                if (interactiveForm.Fields.Any(field => field.FieldType == PdfFieldType.Signature && field.Value != null)) {
                    throw new InvalidOperationException("The document can contain only one author signature and it shall " +
                        "be the value of the first signed field in the document. It enables the author to specify what " +
                        "changes shall be permitted to be made to the document.");
                }

                interactiveForm.Document.SetAuthorSignature(signature);
            }

            // The value is stored only after the author checks pass, so a rejected author
            // signature leaves the field unchanged.
            this.SetValue(signature);
            return signature;
        }

        /// <summary>
        /// Creates a fresh field with only the given bounds; nothing from the source's signature
        /// value is carried over here.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);
        internal override void CloneValueMembersBeforeInsert(PdfField source) {}
    }
}
