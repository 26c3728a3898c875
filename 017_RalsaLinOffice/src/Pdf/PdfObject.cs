using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Represents a PDF object.
    /// </summary>
    /// <seealso cref="PdfPage"/>
    /// <seealso cref="PdfAnnotation"/>
    /// <seealso cref="PdfCatalog"/>
    /// <seealso cref="PdfNameTree"/>
    /// <seealso cref="PdfNameTreeNode"/>
    /// <seealso cref="PdfForm"/>
    /// <seealso cref="PdfField"/>
    /// <seealso cref="PdfSignatureField"/>
    /// <seealso cref="PdfCertificateSeedValue"/>
    /// <seealso cref="PdfMciSeedValue"/>
    /// <seealso cref="PdfFilterSeedValue"/>
    /// <seealso cref="PdfStructElement"/>
    /// <seealso cref="PdfStructTreeRoot"/>
    /// <seealso cref="PdfWidget"/>
    /// <seealso cref="PdfFigureWidget"/>
    /// <seealso cref="PdfImageWidget"/>
    /// <seealso cref="PdfAssociatedFileCollection"/>
    internal abstract class PdfObject : IPdfAttachedObject
    {
        // Initializes a new instance of the PdfObject class.
        private protected PdfObject() { }

        #region Source Management

        /// <summary>
        /// The name of this member has to stay unchanged in the built assembly.
        /// </summary>
        [System.Reflection.Obfuscation]
        internal abstract PdfBasicCollection Source { get; }

        #endregion

        /// <summary>
        /// The Metadata entry must be a stream; it is optional and is allowed from PDF 1.4 on.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo MetadataEntryInfo = new PdfDictionaryEntryInfo("Metadata", PdfValueTypes.Stream, 0x22D, PdfVersion.PDF_1_4, PdfValueOptions.Optional);

        #region Dictionary Management

        /// <summary>
        /// Null when the source is not a dictionary, for example an array-backed object; Metadata
        /// then returns null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual PdfDictionary? Dictionary => this.Source as PdfDictionary;

        /// <remarks>ALERT: If overridden, any subsequent PDF object published via <see cref="PdfDocument.Publish(PdfObject, PdfObjectPublishFlags)"/>, <see cref="PdfDocument.Publish(PdfObject, PdfBasicReference{PdfDictionary}, PdfObjectPublishFlags)"/> and <see cref="PdfDocument.Publish(PdfObject, PdfBasicReference{PdfStream}, PdfObjectPublishFlags)"/> must set the <see cref="PdfDictionary.Type"/> and <see cref="PdfDictionary.Subtype"/> itself.</remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual PdfObjectType Type { get => PdfObjectType.None; set => throw new NotSupportedException(); }

        /// <remarks>ALERT: If overridden, any subsequent PDF object published via <see cref="PdfDocument.Publish(PdfObject, PdfObjectPublishFlags)"/>, <see cref="PdfDocument.Publish(PdfObject, PdfBasicReference{PdfDictionary}, PdfObjectPublishFlags)"/> and <see cref="PdfDocument.Publish(PdfObject, PdfBasicReference{PdfStream}, PdfObjectPublishFlags)"/> must set the <see cref="PdfDictionary.Subtype"/> itself.</remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual PdfObjectType Subtype { get => PdfObjectType.None; set => throw new NotSupportedException(); }

        /// <remarks>
        /// <para>The metadata stream is a <see cref="PdfXmlMetadataStreamSubtype.ApplicationXmlStream">ApplicationXmlStream</see> type of <see cref="PdfXmlMetadataStream"/>.</para>
        /// <para>There is no corresponding <see cref="MetadataEntryInfo">dictionary entry</see> until the <see cref="PdfXmlMetadataStream.Content"/> has been assigned a non-<c>null</c> value.</para>
        /// </remarks>
        public virtual PdfXmlMetadataStream? Metadata
        {
            // Returns a wrapper even while there is no entry, so metadata can be assigned before
            // the stream exists; the provider adds the entry on first assignment.
            get
            {
                var dictionary = this.Dictionary;
                if (dictionary == null)
                    return null;

                // A cast that fails here means the entry holds something other than a stream,
                // which the entry info forbids.
                var stream = (PdfStream?)dictionary[MetadataEntryInfo];
                // Reusing the object already attached to the stream keeps every caller on the same
                // wrapper instance, so edits from one are visible to all.
                var streamAttachedObject = stream?.Dictionary.AttachedObject;
                if (streamAttachedObject == null)
                    return new PdfXmlMetadataStream(PdfDictionaryProvider.Create(this, MetadataEntryInfo));

                return (PdfXmlMetadataStream)streamAttachedObject;
            }
        }

        #endregion

        #region Initialization

        /// <summary>
        /// Default does nothing; derived types override it to set up state after they are attached.
        /// </summary>
        internal virtual void Initialize() { }

        #endregion

        #region Stream Data Management

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual bool IsRoot => false;
        /// <summary>
        /// File objects are reached through the root collection's attached object; any missing link
        /// gives null rather than throwing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual PdfFileObjectCollection? FileObjects => this.Source?.Root?.AttachedObject?.FileObjects;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual IPdfDictionaryProvider? DictionaryProvider => null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual bool IsStreamDataChanged => false;
        private protected virtual void SaveStreamData(System.IO.Stream stream) { }
        private protected virtual void InvalidateStreamData() { }

        // Implements IPdfAttachedObject.
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicCollection IPdfAttachedObject.Source => this.Source;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfAttachedObject.IsRoot => this.IsRoot;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFileObjectCollection? IPdfAttachedObject.FileObjects => this.FileObjects;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfAttachedObject.IsStreamDataChanged => this.IsStreamDataChanged;
        void IPdfAttachedObject.SaveStreamData(System.IO.Stream stream) => SaveStreamData(stream);
        void IPdfAttachedObject.InvalidateStreamData() => InvalidateStreamData();

        #endregion

        #region Read-Only Management

        /// <summary>
        /// Objects without a source count as writable.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsReadOnly => this.Source?.IsReadOnly ?? false;

        /// <summary>
        /// A deep read-only flag, so nested values under this object are locked too.
        /// </summary>
        internal virtual void SetReadOnly() => this.Source?.SetDeepReadOnly();

        #endregion
    }
}
