/*
 * Wraps a signature reference dictionary that describes how a signature locks the document: with
 * DocMDP it carries author permissions, and with FieldMDP a set of locked fields. Each of the two
 * factory methods fills a new dictionary with its transform method, its parameters and MD5 as
 * digest method. After that, outside code can only read the object, through AuthorPermission and
 * LockedFields. Each of these is non-null only for its matching method, and both read the
 * parameters through TransformParams. TransformParams wraps the parameter dictionary and marks it
 * deep read-only when it first wraps it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.Forms
{
    /// <see cref="PdfField">Forms/Signature field/Lock</see>
    sealed class PdfSignatureLock : PdfObject
    {
        #region Static members

        internal static PdfSignatureLock CreateDocMPD(PdfInteger p)
        {
            // Capacity 3 matches the three entries set here. The nested braces do not reassign the
            // readonly dictionary field; they call Add on it to insert the TransformParams built
            // from p.
            PdfSignatureLock signatureLock = new PdfSignatureLock(PdfDictionary.Create(3))
            {
                TransformMethod = PdfSignatureReferenceTransformMethod.DocMDP,
                dictionary = { {TransformParamsEntryInfo.Key, PdfSignatureLockedFieldCollection.CreateDocMDPTransformParams(p)} },
                DigestMethod = PdfHashAlgorithm.MD5
            };

            return signatureLock;
        }

        internal static PdfSignatureLock CreateFieldMDP(PdfSignatureLockedFieldCollection lockedFields, PdfDocument document)
        {
            // Stores the dictionary returned by CloneToFieldMDPTransformParams rather than the
            // dictionary of lockedFields itself. Data points at the document catalog through its
            // indirect parent, which makes four entries, matching the capacity.
            PdfSignatureLock signatureLock = new PdfSignatureLock(PdfDictionary.Create(4))
            {
                TransformMethod = PdfSignatureReferenceTransformMethod.FieldMDP,
                dictionary = { {TransformParamsEntryInfo.Key, lockedFields.CloneToFieldMDPTransformParams().IndirectParent} },
                Data = document.CatalogDictionary.IndirectParent,
                DigestMethod = PdfHashAlgorithm.MD5
            };

            return signatureLock;
        }

        /// <summary>
        /// TransformMethod and DigestMethod are marked Required; the other entries are Optional.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo TransformMethodEntryInfo = new PdfDictionaryEntryInfo("TransformMethod", PdfValueTypes.Name, 477, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo TransformParamsEntryInfo = new PdfDictionaryEntryInfo("TransformParams", PdfValueTypes.Dictionary, 477, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DataEntryInfo = new PdfDictionaryEntryInfo("Data", PdfValueTypes.Various, 478, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DigestMethodEntryInfo = new PdfDictionaryEntryInfo("DigestMethod", PdfValueTypes.Name, 478, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DigestValueEntryInfo = new PdfDictionaryEntryInfo("DigestValue", PdfValueTypes.String, -731, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DigestLocationEntryInfo = new PdfDictionaryEntryInfo("DigestLocation", PdfValueTypes.Array, -731, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        static PdfSignatureLock()
        {
            // Registers a factory so that generic dictionary code can wrap lock dictionaries in
            // this type.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfSignatureLock(dictionary)));
        }
        #endregion

        #region Instance fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfDictionary dictionary;

        #endregion

        #region Constructors

        PdfSignatureLock(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Records this wrapper as the dictionary's attached object, so the dictionary and its
            // wrapper refer to each other.
            this.dictionary.AttachedObject = this;
        }

        #endregion

        #region Instance properties
        internal override PdfBasicCollection Source => dictionary;
        internal override PdfDictionary Dictionary => dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureReferenceTransformMethod TransformMethod
        {
            // The cast assumes that the entry holds a name, which is then mapped to the enum.
            get { return (PdfSignatureReferenceTransformMethod)PdfEnum.GetEnum<PdfSignatureReferenceTransformMethod>((PdfName)dictionary[TransformMethodEntryInfo]); }
            set { dictionary[TransformMethodEntryInfo] = PdfEnum.GetName(value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSignatureLockedFieldCollection TransformParams
        {
            get
            {
                PdfDictionary transformParams = (PdfDictionary)dictionary[TransformParamsEntryInfo];
                if (transformParams != null)
                {
                    // A dictionary that already has a wrapper is returned through that wrapper
                    // unchanged. Only an unwrapped dictionary is marked deep read-only before it
                    // gets one, so parameters first reached through a lock are read-only from then
                    // on.
                    if (transformParams.AttachedObject != null)
                        return (PdfSignatureLockedFieldCollection)transformParams.AttachedObject;

                    transformParams.SetDeepReadOnly();
                    return transformParams.GetOrCreateAttachedObject<PdfSignatureLockedFieldCollection>();
                }

                // Null when the TransformParams entry is missing.
                return null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicObject Data
        {
            get { return dictionary[DataEntryInfo]; }
            set { dictionary[DataEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfHashAlgorithm? DigestMethod
        {
            get { return PdfEnum.GetEnum<PdfHashAlgorithm>((PdfName)dictionary[DigestMethodEntryInfo]); }
            // Writing null stores null in the entry; any other value is written as its enum name.
            set { dictionary[DigestMethodEntryInfo] = value != null ? PdfEnum.GetName(value.GetValueOrDefault()) : null; }
        }

        public PdfUserAccessPermissions? AuthorPermission
        {
            get
            {
                // Permission exists only for DocMDP; other methods give null, and so does DocMDP
                // without TransformParams.
                return TransformMethod == PdfSignatureReferenceTransformMethod.DocMDP
                    ? TransformParams?.Permission
                    : null;
            }
        }

        public PdfSignatureLockedFieldCollection LockedFields
        {
            get
            {
                // Only FieldMDP locks expose locked fields; DocMDP and every other method give
                // null.
                return TransformMethod == PdfSignatureReferenceTransformMethod.FieldMDP
                    ? TransformParams
                    : null;
            }
        }

        #endregion
    }
}
