/*
 * Represents a signature form field whose value is a signature dictionary, wrapped as an attached
 * PdfSignature. Code can only clear that value directly. Sign and Timestamp both go through
 * SignOrTimestamp, which either reuses the current signature when its content can be overwritten,
 * or registers a pending signature with the form, has the signer or timestamper initialize a new
 * one, enforces the single-author-signature rule and stores the result. A Lock entry, read as a
 * PdfSignatureLockedFieldCollection, records locked fields; it is likewise set only through
 * SetLockedFields and cleared by assigning null. A static constructor registers a factory so that
 * dictionaries can be wrapped as this type.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.Forms
{
    /// <see cref="PdfField">Forms/Signature field</see>
    sealed class PdfSignatureField : PdfField
    {
        /// <summary>
        /// Builds a field over a fresh empty dictionary. Initialize must run after construction so
        /// that the bounds and the Signature field object type are applied.
        /// </summary>
        internal static PdfSignatureField Create(PdfRectangle bounds)
        {
            PdfSignatureField field = new PdfSignatureField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        internal PdfSignatureField(PdfDictionary dictionary) : base(dictionary)
        {
        }

        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);
            FieldObjectType = PdfFieldObjectType.Signature;
        }

        #region Static members

        /// <summary>
        /// Describes the Lock entry: a dictionary value, stored as an indirect object, available
        /// from PDF 1.5.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo LockEntryInfo = new PdfDictionaryEntryInfo("Lock", PdfValueTypes.Dictionary, 454, PdfVersion.PDF_1_5, PdfValueOptions.Indirect);

        static PdfSignatureField()
        {
            // Lets generic dictionary code create a PdfSignatureField as the attached object of a
            // dictionary. This runs once, before the type is first used.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfSignatureField(dictionary)));
        }

        #endregion

        #region Instance properties

        public override PdfFieldType FieldType => PdfFieldType.Signature;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureAppearance appearance;
        /// <summary>
        /// Created on first access and kept for the field's lifetime.
        /// </summary>
        public PdfSignatureAppearance Appearance => appearance ?? (appearance = new PdfSignatureAppearance(this));

        private protected override PdfAppearance AppearanceCore => Appearance;

        private protected override object ValueCore
        {
            // Bridges the untyped value of the base class. A non-PdfSignature value fails the
            // cast, and a non-null PdfSignature throws in the typed setter.
            get { return Value; }
            set { Value = (PdfSignature)value; }
        }

        public PdfSignature Value
        {
            get
            {
                // The stored value is the signature dictionary; null means the field is unsigned.
                PdfDictionary value = (PdfDictionary)base.ValueCore;
                return value?.GetOrCreateAttachedObject<PdfSignature>();
            }
            set
            {
                // Only clearing is allowed, because signatures are created through Sign or
                // Timestamp.
                if (value != null)
                    throw new InvalidOperationException("The signature field's value can be set to null only (thus removing the signature from the field). To set a non-null value, use any Sign method instead.");

                SetValue(value);
            }
        }

        public bool Required
        {
            get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Required); }
            set { FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Required, value); }
        }

        void SetValue(PdfSignature value)
        {
            // Stores the indirect parent of the signature dictionary, or null, and then refreshes
            // the appearance. The form's signature flags are invalidated only when a signature is
            // removed.
            base.ValueCore = value?.Dictionary.IndirectParent;
            Appearance.OnChanged();

            if (value == null)
                Form?.InvalidateSignatureFlags();
        }

        public PdfSignatureLockedFieldCollection LockedFields
        {
            // Null when the field has no Lock entry.
            get { return ((PdfDictionary)dictionary[LockEntryInfo])?.GetOrCreateAttachedObject<PdfSignatureLockedFieldCollection>(); }
            set
            {
                if (value != null)
                    throw new InvalidOperationException("The signature field's LockedFields property can be set to null only (thus removing the entry from the field). To set a non-null value, use any SetLockedFields method instead.");

                // Removes the Lock entry entirely rather than storing an empty collection.
                dictionary.Remove(LockEntryInfo.Key);
            }
        }

        #endregion

        #region Instance methods

        public PdfSignatureLockedFieldCollection SetLockedFields()
        {
            // Starts an empty lock collection and stores its indirect parent under Lock, replacing
            // any earlier entry.
            PdfSignatureLockedFieldCollection lockedFields = PdfSignatureLockedFieldCollection.Create();
            dictionary[LockEntryInfo] = lockedFields.Dictionary.IndirectParent;
            return lockedFields;
        }

        PdfSignatureLockedFieldCollection SetLockedFields(bool excluded, IEnumerable<string> fieldNames, int? count, string paramName)
        {
            // Null and empty input both throw ArgumentNullException under the caller's parameter
            // name. Any enumerates the sequence and Create enumerates it again, so a deferred
            // sequence is evaluated twice.
            if (fieldNames == null || !fieldNames.Any())
                throw new ArgumentNullException(paramName, "The parameter is either null or an empty sequence.");

            // count is the array length for the params overloads and null for plain sequences.
            PdfSignatureLockedFieldCollection lockedFields = PdfSignatureLockedFieldCollection.Create(excluded, fieldNames, count);
            dictionary[LockEntryInfo] = lockedFields.Dictionary.IndirectParent;
            return lockedFields;
        }

        public PdfSignatureLockedFieldCollection SetLockedFields(bool excluded, IEnumerable<string> fieldNames)
        {
            return SetLockedFields(excluded, fieldNames, null, "fieldNames");
        }

        public PdfSignatureLockedFieldCollection SetLockedFields(bool excluded, params string[] fieldNames)
        {
            return SetLockedFields(excluded, fieldNames, fieldNames?.Length, "fieldNames");
        }

        /// <summary>
        /// Field overloads lock by name. A null sequence stays null through ?.Select and so throws
        /// under the name "fields".
        /// </summary>
        public PdfSignatureLockedFieldCollection SetLockedFields(bool excluded, IEnumerable<PdfField> fields)
        {
            return SetLockedFields(excluded, fields?.Select(field => field.Name), null, "fields");
        }

        public PdfSignatureLockedFieldCollection SetLockedFields(bool excluded, params PdfField[] fields)
        {
            return SetLockedFields(excluded, fields?.Select(field => field.Name), fields?.Length, "fields");
        }

        /// <summary>
        /// The overloads without an excluded argument pass false.
        /// </summary>
        public PdfSignatureLockedFieldCollection SetLockedFields(IEnumerable<string> fieldNames)
        {
            return SetLockedFields(false, fieldNames, null, "fieldNames");
        }

        public PdfSignatureLockedFieldCollection SetLockedFields(params string[] fieldNames)
        {
            return SetLockedFields(false, fieldNames, fieldNames?.Length, "fieldNames");
        }

        public PdfSignatureLockedFieldCollection SetLockedFields(IEnumerable<PdfField> fields)
        {
            return SetLockedFields(false, fields?.Select(field => field.Name), null, "fields");
        }

        public PdfSignatureLockedFieldCollection SetLockedFields(params PdfField[] fields)
        {
            return SetLockedFields(false, fields?.Select(field => field.Name), fields?.Length, "fields");
        }

        /// <summary>
        /// The first three Sign overloads only wrap their arguments in a signer object and defer to
        /// Sign(PdfSigner).
        /// </summary>
        public PdfSignature Sign(string digitalIdFileName, string digitalIdPassword)
        {
            return Sign(new PdfSigner(digitalIdFileName, digitalIdPassword));
        }

        public PdfSignature Sign(object digitalIdSource)
        {

            return Sign(new PdfSigner(digitalIdSource));

        }

        public PdfSignature Sign(Func<Stream, byte[]> signer, PdfSignatureFormat signatureFormat, int estimatedSignatureContentsLength)
        {
            return Sign(new PdfExternalSigner(signer, signatureFormat, estimatedSignatureContentsLength));
        }

        public PdfSignature Sign(PdfSigner signer)
        { 
            return SignOrTimestamp(signer, "signer");
        }

        public PdfSignature Timestamp(PdfTimestamper timestamper)
        {
            return SignOrTimestamp(timestamper, "timestamper");
        }

        PdfSignature SignOrTimestamp(IPdfSigner signerOrTimestamper, string paramName)
        {
            if (signerOrTimestamper == null)
                throw new ArgumentNullException(paramName);

            // Signing needs the containing form, which holds the pending signature and the field
            // list checked below.
            PdfInteractiveForm form = Form;
            if (form == null)
                throw new InvalidOperationException(Messages.SignatureFieldNotContainedInForm(Name));

            // If the field already holds a signature that this signer can overwrite, that same
            // signature is returned and no new one is created.
            PdfSignature signature = Value;
            if (signature != null && signature.OverwriteContent(signerOrTimestamper))
                return signature;

            // The field is registered as pending with the form before the signer initializes the
            // signature.
            form.SetPendingSignature(this, signerOrTimestamper);
            signature = signerOrTimestamper.InitializeSignature(this);

            if (signature.IsAuthorSignature)
            {
                // An author signature is refused when any signature field, this one included,
                // already has a value.
                if (form.Fields.Any(field => field.FieldType == PdfFieldType.Signature && field.Value != null))
                    throw new InvalidOperationException("The document can contain only one author signature and it shall be the value of the first signed field in the document. It enables the author to specify what changes shall be permitted to be made to the document.");

                form.Document.SetAuthorSignature(signature);
            }

            // Stored only after the checks pass, so a rejected author signature leaves the field's
            // value unchanged.
            SetValue(signature);
            return signature;
        }
        #endregion

        #region Internal methods

        /// <summary>
        /// A clone is a new, unsigned signature field with only the given bounds; neither the value
        /// nor the Lock entry is carried over.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            return Create(bounds);
        }

        internal override void CloneValueMembersBeforeInsert(PdfField source)
        {
        }

        #endregion
    }
}
