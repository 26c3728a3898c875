/*
 * Base driver for writing a document to its file stream. `BeforeBuild` stamps the build time,
 * prepares any pending signature, creates the writer, updates the file ID and producer, then
 * installs the security handler. `AfterBuild` completes the signature, flushes and may close the
 * document. Subclasses reuse static helpers for several jobs: collecting trailer-reachable
 * objects, numbering new objects, copying document entries into the trailer, and grouping objects
 * into object streams by collection id. `WriteFileObjects` records each object's offset relative
 * to the header.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Objects;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
	internal abstract class PdfFileWriteBuilder : PdfFileBuilder
	{
		/// <summary>
		/// Calls to both `Conditional("DEBUG")` methods are dropped from builds without DEBUG
		/// defined.
		/// </summary>
		[Conditional("DEBUG")]
		protected abstract void SetTemporaryReadOnly();

		[Conditional("DEBUG")]
		protected abstract void ResetTemporaryReadOnly();

		protected PdfDocument Document { get; }
		protected PdfSaveOptions Options => Document.SaveOptions;
		/// <summary>
		/// Null until `Initialize` runs in `BeforeBuild`.
		/// </summary>
		protected PdfFileWriter FileWriter { get; private set; }
		protected DateTimeOffset BuildTime { get; private set; }

		internal PdfFileWriteBuilder(PdfDocument document, PdfFile file)
			: base(file)
		{
			this.Document = document;
		}

		/// <summary>
		/// `BuildTime` is set first because `BeforeSignatureBuild` passes it on. Signature
		/// preparation precedes `Initialize` because `CreateWriter` asks the signature value for a
		/// writer. `SetFileSecurity` needs the writer that `Initialize` made.
		/// </summary>
		protected sealed override void BeforeBuild()
		{
            BuildTime = DateTimeOffset.Now;
			if (Document.HasPendingSignature)
				BeforeSignatureBuild();
            Initialize();
			SetFileSecurity();
		}

        protected virtual void Initialize()
		{
            FileWriter = CreateWriter();

			// With `UpdateId`, a fresh GUID either creates the ID or replaces only its
			// `Modification` part. Without it, an ID is still created when encryption is set and
			// none exists.
			if (Options.UpdateId)
			{
				var guid = Guid.NewGuid();
				if (Document.Id == null)
					Document.SetId(guid);
				else
					Document.Id.Modification = guid;
			}
			else if (Options.Encryption != null && Document.Id == null)
			{
				Document.SetId(Guid.NewGuid());
			}

			if (Options.UpdateProducerInformation)
			{
				// The producer is assigned only when it differs from `ComponentInfo.AgentName`.
				string value = ComponentInfo.AgentName;
				if (Document.Info.Producer != value)
					Document.Info.Producer = value;
			}
        }

        protected virtual void SetFileSecurity()
        {
            FileWriter.SetSecurityHandler(File.SecurityHandler);
        }

        /// <summary>
        /// A pending signature switches to the signature value's own writer; `AfterSignatureBuild`
        /// later casts `FileWriter` to `PdfSignedFileWriter`.
        /// </summary>
        PdfFileWriter CreateWriter()
		{
			PdfFileWriterSettings settings = Options.CreateWriterSettings();

            if (!Document.HasPendingSignature)
            {
                return new PdfFileWriter(File.Stream, settings);
            }
            else
            {
                return Document.Form.PendingSignatureField.Value.CreateWriter(File.Stream, settings);
            }
        }

        protected sealed override void AfterBuild()
        {
            // The signature contents are written before the flush, so the flushed stream holds the
            // finished signature.
            if (Document.HasPendingSignature)
                AfterSignatureBuild();
            File.Stream.Flush();
			if (Options.CloseOutput)
				Document.Close();
        }

        /// <summary>
        /// Prepares the signature value with the build time, signer and appearance, then seals font
        /// faces. The value is made indirect, and `AppendOnly` is set on the form. With
        /// cross-reference streams its `CollectionId` becomes 0, which keeps it out of object
        /// streams, because `CreateObjectStreams` groups only ids above 0.
        /// </summary>
        protected virtual void BeforeSignatureBuild()
        {
            PdfSignatureField sigField = Document.Form.PendingSignatureField;

            sigField.Value.BeforeWrite(BuildTime, Document.Form.PendingSigner, sigField.Appearance);
            Document.SealFontFaces();
            PdfIndirectObject indirectSigValue = sigField.MakeValueIndirect();

            if (Options.CrossReferenceType == PdfCrossReferenceType.Stream)
                indirectSigValue.CollectionId = 0;
            Document.Form.SignatureFlags |= PdfSignatureFlags.AppendOnly;
		}

        /// <summary>
        /// A non-empty security store forces PDF 1.7 with the ADBE extension at level 8; otherwise
        /// the pending signer chooses the version and extension.
        /// </summary>
        protected PdfVersion GetSignaturePdfVersion(out PdfName developerExtensionsKey, out int extensionLevel)
        {
            if (!Document.SecurityStore.IsEmpty)
            {
                developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
                extensionLevel = 8;
				return PdfVersion.PDF_1_7;
            }
            else
            {
                PdfInteractiveForm form = Document.Form;
                return form.PendingSigner.GetPdfVersion(form.PendingSignatureField, out developerExtensionsKey, out extensionLevel);
            }
        }

		/// <summary>
		/// Local copies are taken before the pending signature is cleared. The byte-range stream,
		/// starting at the header position, is handed to the signer, and its result is written into
		/// the contents. The value's `Content` is then dropped.
		/// </summary>
		private void AfterSignatureBuild()
		{
			PdfInteractiveForm form = Document.Form;
			IPdfSigner signer = form.PendingSigner;
			PdfSignature signatureValue = form.PendingSignatureField.Value;
			form.SetPendingSignature(null, null);

			PdfSignedFileWriter signedWriter = (PdfSignedFileWriter)FileWriter;

			using (Stream stream = signedWriter.WriteByteRange(File.Header.Position))
				signedWriter.WriteContents(signer.ComputeSignature(stream));

			signatureValue.Content = null;
		}

        /// <summary>
        /// Gathers indirect objects reachable from the trailer and any cross-reference stream
        /// dictionary. When object streams are possible, trailer objects without a collection id
        /// get `int.MaxValue`, so they group apart from other objects. Each new object stream's
        /// indirect object is added too. The trailer stream or cross-reference stream itself comes
        /// last.
        /// </summary>
        protected static IList<PdfIndirectObject> GetTrailerObjects(IPdfFileTrailer trailer, PdfCrossReferenceStream crossReferenceStream,
            IEnumerable<PdfIndirectObject> changedOrAddedObjects, PdfFileSection previousSection, out ICollection<PdfObjectStreamWithObjects> objectStreamsWithObjects)
		{
			using (PdfMarkedObjectCollection trailerObjects = trailer.Source.GetDescendantIndirectObjects(false))
			{
				if (crossReferenceStream != null)
					crossReferenceStream.Dictionary.GetDescendantIndirectObjects(trailerObjects, false);

                if (trailer.Source.IsStreamDictionary || crossReferenceStream != null)
                {
                    trailerObjects.Where(obj => !obj.HasCollectionId).Execute(obj => obj.CollectionId = int.MaxValue);
                    objectStreamsWithObjects = CreateObjectStreams(changedOrAddedObjects.Concat(trailerObjects), trailer.FileObjects, previousSection);
                    foreach (PdfObjectStreamWithObjects objectStreamContainer in objectStreamsWithObjects)
                        trailerObjects.Add(objectStreamContainer.ObjectStream.Dictionary.ParentStream.IndirectParent);
                }
                else
                {
                    objectStreamsWithObjects = null;
                }

				if (trailer.Source.IsStreamDictionary)
					trailerObjects.Add(trailer.Source.Stream.Indirect);
				else if (crossReferenceStream != null)
					trailerObjects.Add(crossReferenceStream.Dictionary.Stream.Indirect);

				return trailerObjects.AsReadOnly();
			}
		}

        /// <summary>
        /// Offsets are stored relative to `File.Header.Position`; for example, an object written at
        /// 1500 with the header at 100 is recorded as 1400.
        /// </summary>
        protected void WriteFileObjects(IEnumerable<PdfIndirectObject> objects, PdfIndirectObject encryptionObject, IList<PdfFileObjectEntry> fileObjectEntries)
        {
            long firstPosition = File.Header.Position;
            if (encryptionObject == null)
            {
                foreach (PdfIndirectObject obj in objects)
                    fileObjectEntries.Add(obj.RootFileObjects.SetTableEntry(obj, FileWriter.WriteIndirectObject(obj) - firstPosition));
            }
            else
            {
                foreach (PdfIndirectObject obj in objects)
                {
                    if (!PdfObject.ReferenceEquals(obj, encryptionObject))
                    {
                        fileObjectEntries.Add(obj.RootFileObjects.SetTableEntry(obj, FileWriter.WriteIndirectObject(obj) - firstPosition));
                    }
                    else
                    {
                        // The encryption object is written with encryption switched off, only for
                        // the scope of this `using`.
                        using (FileWriter.SetDoNotEncrypt(true))
                            fileObjectEntries.Add(obj.RootFileObjects.SetTableEntry(obj, FileWriter.WriteIndirectObject(obj) - firstPosition));
                    }
                }
            }
		}

		/// <summary>
		/// Copies every document dictionary entry into the trailer as a clone owned by the
		/// trailer's file objects. It then resets the document's version and adds the `Encrypt`
		/// entry when given.
		/// </summary>
		protected static void InitializeTrailerDictionary(PdfDictionary trailer, PdfDictionary document, PdfIndirectObject encrypt)
		{
			PdfFileObjectCollection trailerFileObjects = trailer.AttachedObject.FileObjects;

			foreach (PdfDictionaryEntry trailerEntry in document)
				trailer.Add(trailerEntry.Key, trailerFileObjects.Clone(trailerEntry.Value, true));

            document.ResetVersion();

            if (encrypt != null)
            {
                trailer.Add(PdfFileTrailer.EncryptEntryInfo.Key, trailerFileObjects.Clone(encrypt, false));
            }
		}

		/// <summary>
		/// Numbers objects consecutively from `previousSize` and returns the next free number;
		/// previousSize 10 with three objects gives 10, 11, 12 and returns 13.
		/// </summary>
		protected static int AssignNewObjectNumbers(IEnumerable<PdfIndirectObject> addedObjects, int previousSize)
		{
			foreach (PdfIndirectObject obj in addedObjects)
				obj.RootFileObjects.Add(obj, previousSize++);
			return previousSize;
		}

        /// <summary>
        /// Groups objects with CollectionId above 0 by id, so other objects stay out of object
        /// streams. A group emits a stream each time it reaches `objectStreamCapacity`, then starts
        /// over; leftovers are emitted at the end. For example, 450 objects with id 1 give streams
        /// of 200, 200 and 50.
        /// </summary>
        protected static ICollection<PdfObjectStreamWithObjects> CreateObjectStreams(
            IEnumerable<PdfIndirectObject> changedOrAddedObjects, PdfFileObjectCollection trailerFileObjects, PdfFileSection previousSection, int objectStreamCapacity = 200)
        {
            List<PdfObjectStreamWithObjects> result = new List<PdfObjectStreamWithObjects>();
            Dictionary<int, List<PdfIndirectObject>> collectionIdBasedObjects = new Dictionary<int, List<PdfIndirectObject>>();
            Dictionary<int, PdfObjectStream> rootObjectStreams = new Dictionary<int, PdfObjectStream>();

            foreach (PdfIndirectObject obj in changedOrAddedObjects)
            {
                int collectionId = obj.CollectionId;
                if (collectionId > 0)
                {
                    List<PdfIndirectObject> collection;
                    if (!collectionIdBasedObjects.TryGetValue(collectionId, out collection))
                        collectionIdBasedObjects.Add(collectionId, collection = new List<PdfIndirectObject>(objectStreamCapacity));
                    collection.Add(obj);

                    if (collection.Count == objectStreamCapacity)
                    {
                        result.Add(PdfObjectStreamWithObjects.CreateAndClearObjects(CreateObjectStream(trailerFileObjects, collectionId, rootObjectStreams, previousSection), collection));
                        collection.Clear();
                    }
                }
            }

            foreach (KeyValuePair<int, List<PdfIndirectObject>> collectionKVP in collectionIdBasedObjects)
            {
                if (collectionKVP.Value.Count > 0)
                    result.Add(PdfObjectStreamWithObjects.CreateAndClearObjects(CreateObjectStream(trailerFileObjects, collectionKVP.Key, rootObjectStreams, previousSection), collectionKVP.Value));
            }

            return result;
        }

        /// <summary>
        /// The first stream made for an id gets no `Extends`. It registers the previous section's
        /// stream for that id, or else itself, as the root. Every later stream for that id extends
        /// that root's stream.
        /// </summary>
        private static PdfObjectStream CreateObjectStream(PdfFileObjectCollection trailerFileObjects, int collectionId, IDictionary<int, PdfObjectStream> rootObjectStreams, PdfFileSection previousSection)
        {
            PdfObjectStream objectStream = new PdfObjectStream(trailerFileObjects);

            PdfObjectStream rootObjectStream;
            if (!rootObjectStreams.TryGetValue(collectionId, out rootObjectStream))
                rootObjectStreams.Add(collectionId, previousSection?.ObjectStreams[collectionId] ?? objectStream);
            else
                objectStream.Extends = rootObjectStream.Dictionary.ParentStream;

            return objectStream;
        }

        /// <summary>
        /// `Objects` is an array snapshot, so `CreateAndClearObjects` can empty the source list for
        /// reuse without touching the pair.
        /// </summary>
        protected struct PdfObjectStreamWithObjects
        {
            public PdfObjectStream ObjectStream
            {
                get;
            }

            public IList<PdfIndirectObject> Objects
            {
                get;
            }

            internal static PdfObjectStreamWithObjects CreateAndClearObjects(PdfObjectStream objectStream, List<PdfIndirectObject> objects)
            {
                PdfObjectStreamWithObjects result = new PdfObjectStreamWithObjects(objectStream, objects);
                objects.Clear();
                return result;
            }

            private PdfObjectStreamWithObjects(PdfObjectStream objectStream, List<PdfIndirectObject> objects)
            {
                ObjectStream = objectStream;
                Objects = objects.ToArray();
            }
        }
	}
}
