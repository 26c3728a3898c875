/*
 * Runs the shared write-side steps for saving a PdfDocument into a PdfFile. BeforeBuild stamps the
 * build time, prepares any pending signature, creates the writer and installs the file's security
 * handler. AfterBuild finishes the signature over the bytes already written, flushes, and closes
 * the document when the options ask for it. Derived builders use the static helpers to gather
 * trailer-reachable objects and group objects into object streams by collection id. They also use
 * them to number new objects and write objects while recording their offsets relative to the file
 * header.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    internal abstract class PdfFileWriteBuilder : PdfFileBuilder
    {
        protected PdfDocument Document { get; }
        protected PdfSaveOptions Options { get { return Document.SaveOptions; } }
        protected PdfFileWriter FileWriter { get; private set; }
        protected DateTimeOffset BuildTime { get; private set; }

        internal PdfFileWriteBuilder(PdfDocument document, PdfFile file)
            : base(file)
        {
            Document = document;
        }

        /// <summary>
        /// Order matters: BuildTime is needed by BeforeSignatureBuild, and SetFileSecurity uses the
        /// FileWriter created in Initialize.
        /// </summary>
        protected sealed override void BeforeBuild()
        {
            BuildTime = DateTimeOffset.Now;

            if (Document.HasPendingSignature)
                BeforeSignatureBuild();

            Initialize();
            SetFileSecurity();
        }

        [Conditional("DEBUG")]
        protected abstract void SetTemporaryReadOnly();

        [Conditional("DEBUG")]
        protected abstract void ResetTemporaryReadOnly();


        /// <summary>
        /// With UpdateId, a fresh Guid becomes the whole ID when none exists, and otherwise
        /// replaces only its modification part. Without UpdateId, an ID is still created when
        /// encryption is requested and the document has none. The producer is reassigned only when
        /// it differs.
        /// </summary>
        protected virtual void Initialize()
        {
            FileWriter = CreateWriter();

            if (Options.UpdateId)
            {
                var id = Guid.NewGuid();
                if (Document.Id == null)
                    Document.SetId(id);
                else
                    Document.Id.Modification = id;
            }
            else if (Options.Encryption != null && Document.Id == null)
                Document.SetId(Guid.NewGuid());

            if (Options.UpdateProducerInformation)
            {
                var producer = ComponentInfo.AgentName;
                if (Document.Info.Producer != producer)
                    Document.Info.Producer = producer;
            }
        }

        protected virtual void SetFileSecurity()
        {
            FileWriter.SetSecurityHandler(File.SecurityHandler);
        }

        /// <summary>
        /// A pending signature makes the signature value supply the writer; AfterSignatureBuild
        /// relies on that writer being a PdfSignedFileWriter.
        /// </summary>
        private PdfFileWriter CreateWriter()
        {
            var settings = Options.CreateWriterSettings();
            return Document.HasPendingSignature
                       ? Document.Form.PendingSignatureField.Value.CreateWriter(File.Stream, settings)
                       : new PdfFileWriter(File.Stream, settings);
        }

        /// <summary>
        /// The signature is written before the flush, so the flushed output already contains it.
        /// </summary>
        protected sealed override void AfterBuild()
        {
            if (Document.HasPendingSignature)
                AfterSignatureBuild();

            File.Stream.Flush();

            if (Options.CloseOutput)
                Document.Close();
        }

        /// <summary>
        /// The signature value becomes an indirect object. With cross-reference streams, its
        /// CollectionId is set to 0, and because CreateObjectStreams skips ids of 0 or less, it is
        /// written as a top-level object rather than packed into an object stream. AppendOnly is
        /// then added to the form's signature flags.
        /// </summary>
        protected virtual void BeforeSignatureBuild()
        {
            var field = Document.Form.PendingSignatureField;
            field.Value.BeforeWrite(BuildTime, Document.Form.PendingSigner, field.Appearance);
            Document.SealFontFaces();
            var sigValueObject = field.MakeValueIndirect();
            if (Options.CrossReferenceType == PdfCrossReferenceType.Stream)
                sigValueObject.CollectionId = 0;
            Document.Form.SignatureFlags |= PdfSignatureFlags.AppendOnly;
        }

        /// <summary>
        /// A non-empty security store forces PDF 1.7 with the ADBE extension at level 8; otherwise
        /// the pending signer chooses the version and extension.
        /// </summary>
        protected PdfVersion GetSignaturePdfVersion(
            out PdfName developerExtensionsKey,
            out int extensionLevel)
        {
            if (!Document.SecurityStore.IsEmpty)
            {
                developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
                extensionLevel = 8;
                return PdfVersion.PDF_1_7;
            }

            var form = Document.Form;
            return form.PendingSigner.GetPdfVersion(
                form.PendingSignatureField, out developerExtensionsKey, out extensionLevel);
        }

        /// <summary>
        /// Pending signer and signature are captured, then cleared on the form before the byte
        /// range is written. The signed-content stream from WriteByteRange is passed to the signer
        /// and disposed once the signature bytes have been written into Contents.
        /// </summary>
        private void AfterSignatureBuild()
        {
            var form = Document.Form;
            var signer = form.PendingSigner;
            var signature = form.PendingSignatureField.Value;

            form.SetPendingSignature(null, null);

            var signedWriter = (PdfSignedFileWriter)FileWriter;
            using (var signedContent =
                signedWriter.WriteByteRange(File.Header.Position))
            {
                signedWriter.WriteContents(signer.ComputeSignature(signedContent));
            }

            signature.Content = null;
        }

        /// <summary>
        /// Collects the indirect objects reachable from the trailer, and from the cross-reference
        /// stream dictionary when there is one. When object streams are used, every such object
        /// without a collection id is given int.MaxValue, so all of them share one group. The
        /// resulting object streams' own indirect objects are added to the list. The trailer stream
        /// or cross-reference stream object itself is appended last. The out parameter is null when
        /// neither a stream trailer nor a cross-reference stream is present.
        /// </summary>
        protected static IList<PdfIndirectObject> GetTrailerObjects(
            IPdfFileTrailer trailer,
            PdfCrossReferenceStream crossReferenceStream,
            IEnumerable<PdfIndirectObject> changedOrAddedObjects,
            PdfFileSection previousSection,
            out ICollection<PdfObjectStreamWithObjects> objectStreamsWithObjects)
        {
            using (var fileObjects = trailer.Source.GetDescendantIndirectObjects(false))
            {
                if (crossReferenceStream != null)
                    crossReferenceStream.Dictionary.GetDescendantIndirectObjects(fileObjects, false);
                if (trailer.Source.IsStreamDictionary || crossReferenceStream != null)
                {
                    fileObjects
                        .Where(obj => !obj.HasCollectionId)
                        .Execute(obj => obj.CollectionId = int.MaxValue);
                    objectStreamsWithObjects = CreateObjectStreams(
                        changedOrAddedObjects.Concat(fileObjects), trailer.FileObjects, previousSection);
                    foreach (var objectStream in objectStreamsWithObjects)
                        fileObjects.Add(objectStream.ObjectStream.Dictionary.ParentStream.IndirectParent);
                }
                else
                    objectStreamsWithObjects = null;

                if (trailer.Source.IsStreamDictionary)
                    fileObjects.Add(trailer.Source.Stream.Indirect);
                else if (crossReferenceStream != null)
                    fileObjects.Add(crossReferenceStream.Dictionary.Stream.Indirect);
                return fileObjects.AsReadOnly();
            }
        }

        /// <summary>
        /// Each entry's offset is the writer's returned position minus the header position. For
        /// example, a header at 10 and an object written at 1510 give 1500. The encryption object
        /// is the only one written inside a SetDoNotEncrypt(true) scope.
        /// </summary>
        protected void WriteFileObjects(
            IEnumerable<PdfIndirectObject> objects,
            PdfIndirectObject encryptionObject,
            IList<PdfFileObjectEntry> fileObjectEntries)
        {
            long offset = File.Header.Position;
            if (encryptionObject == null)
                foreach (var obj in objects)
                {
                    fileObjectEntries.Add(obj.RootFileObjects.SetTableEntry(
                                              obj, FileWriter.WriteIndirectObject(obj) - offset));
                }
            else
                foreach (var obj in objects)
                {
                    if (obj != encryptionObject)
                    {
                        fileObjectEntries.Add(obj.RootFileObjects.SetTableEntry(
                                                  obj, FileWriter.WriteIndirectObject(obj) - offset));
                    }
                    else
                        using (FileWriter.SetDoNotEncrypt(true))
                        {
                            fileObjectEntries.Add(obj.RootFileObjects.SetTableEntry(
                                                      obj, FileWriter.WriteIndirectObject(obj) - offset));
                        }
                }
        }

        /// <summary>
        /// Every document trailer entry is cloned into the trailer's file objects (clone flag
        /// true), and the document's version is then reset. Encrypt is added separately with the
        /// clone flag false.
        /// </summary>
        protected static void InitializeTrailerDictionary(
            PdfDictionary trailer,
            PdfDictionary document,
            PdfIndirectObject encrypt = null)
        {
            var fileObjects = trailer.AttachedObject.FileObjects;
            foreach (var subItem in document)
                trailer.Add(subItem.Key, fileObjects.Clone(subItem.Value, true));
            document.ResetVersion();
            if (encrypt != null)
                trailer.Add(PdfFileTrailer.EncryptEntryInfo.Key, fileObjects.Clone(encrypt, false));
        }

        /// <summary>
        /// Numbers are handed out in enumeration order starting at previousSize, and the next free
        /// number is returned. For example, 3 objects with previousSize 12 get 12, 13 and 14, and
        /// 15 is returned.
        /// </summary>
        protected static int AssignNewObjectNumbers(
            IEnumerable<PdfIndirectObject> addedObjects,
            int previousSize)
        {
            foreach (var obj in addedObjects)
                obj.RootFileObjects.Add(obj, previousSize++);
            return previousSize;
        }

        /// <summary>
        /// Objects are grouped by CollectionId, and ids of 0 or less are skipped. A group is
        /// emitted as a stream each time it reaches objectStreamCapacity, and the leftovers are
        /// emitted at the end. For example, 450 objects with id 1 and capacity 200 give streams of
        /// 200, 200 and then 50.
        /// </summary>
        protected static ICollection<PdfObjectStreamWithObjects> CreateObjectStreams(
            IEnumerable<PdfIndirectObject> changedOrAddedObjects,
            PdfFileObjectCollection trailerFileObjects,
            PdfFileSection previousSection,
            int objectStreamCapacity = 200)
        {
            var result = new List<PdfObjectStreamWithObjects>();
            var rootObjects =
                new Dictionary<int, List<PdfIndirectObject>>();
            var rootObjectStreams = new Dictionary<int, PdfObjectStream>();
            foreach (var obj in changedOrAddedObjects)
            {
                int collectionID = obj.CollectionId;
                if (collectionID <= 0)
                    continue;
                List<PdfIndirectObject> collection;
                if (!rootObjects.TryGetValue(collectionID, out collection))
                    rootObjects.Add(collectionID, collection = new List<PdfIndirectObject>(objectStreamCapacity));
                collection.Add(obj);
                if (collection.Count != objectStreamCapacity)
                {
                    continue;
                }

                result.Add(PdfObjectStreamWithObjects.CreateAndClearObjects(
                               CreateObjectStream(trailerFileObjects, collectionID, rootObjectStreams, previousSection),
                               collection));
                collection.Clear();
            }
            foreach (var item in rootObjects)
            {
                if (item.Value.Count > 0)
                    result.Add(PdfObjectStreamWithObjects.CreateAndClearObjects(
                                   CreateObjectStream(trailerFileObjects, item.Key, rootObjectStreams, previousSection),
                                   item.Value));
            }
            return result;
        }

        /// <summary>
        /// The first stream for an id registers a root: the previous section's object stream for
        /// that id, or this new stream when there is no previous section or it yields null. Later
        /// streams for the same id extend that root's stream.
        /// </summary>
        private static PdfObjectStream CreateObjectStream(
            PdfFileObjectCollection trailerFileObjects,
            int collectionId,
            IDictionary<int, PdfObjectStream> rootObjectStreams,
            PdfFileSection previousSection)
        {
            var objectStream = new PdfObjectStream(trailerFileObjects);
            PdfObjectStream rootObjectStream;
            if (rootObjectStreams.TryGetValue(collectionId, out rootObjectStream))
                objectStream.Extends = rootObjectStream.Dictionary.ParentStream;
            else
                rootObjectStreams.Add(collectionId,
                                      previousSection?.ObjectStreams[collectionId] ?? objectStream);
            return objectStream;
        }

        /// <summary>
        /// Objects is an array snapshot taken before the caller's list is cleared, so one list can
        /// be reused for the next chunk.
        /// </summary>
        protected struct PdfObjectStreamWithObjects
        {
            public PdfObjectStream ObjectStream { get; }
            public IList<PdfIndirectObject> Objects { get; }

            internal static PdfObjectStreamWithObjects CreateAndClearObjects(
                PdfObjectStream objectStream,
                List<PdfIndirectObject> objects)
            {
                var result = new PdfObjectStreamWithObjects(objectStream, objects);
                objects.Clear();
                return result;
            }

            private PdfObjectStreamWithObjects(
                PdfObjectStream objectStream,
                List<PdfIndirectObject> objects)
            {
                ObjectStream = objectStream;
                Objects = objects.ToArray();
            }
        }
    }
}
