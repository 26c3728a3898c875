using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.IO.FileBuilders {
	/// <summary>
	/// Writes edits as an incremental update appended after the last file section; unchanged
	/// documents are rebuilt only when truncation is needed.
	/// </summary>
	internal abstract class PdfFileIncrementalWriteBuilder : PdfFileWriteBuilder {
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool ShouldTruncate {
			// True when the document was loaded from a section other than the file's last one, so
			// later sections must be cut off on save.
			get { return this.Document.FileObjects.FileSection != this.Document.FileObjects.FileSection.File.LastSection; }
		}

		protected bool HasChangedContent { get; private set; }
		protected IList<PdfIndirectObject> RemovedObjects { get; private set; }
		protected IList<PdfIndirectObject> ChangedObjects { get; private set; }
		protected IList<PdfIndirectObject> AddedObjects { get; private set; }
		protected IList<PdfIndirectObject> OtherObjects { get; private set; }

		internal PdfFileIncrementalWriteBuilder (PdfDocument document, PdfFile file)
			: base (document, file)
		{}

		/// <summary>
		/// Also caches HasChangedContent, which Initialize and the read-only methods rely on, so
		/// this must run before them.
		/// </summary>
		protected sealed override bool ShouldBuild () {
			this.HasChangedContent = IsContentChanged (this.Document);
			if (this.HasChangedContent) return true; // Document (file) content changed 
			return this.ShouldTruncate; // Document content unchanged
		}

		protected override void BeforeSignatureBuild () {
			PdfVersion signaturePdfVersion;
			PdfName extensionPrefix;
			int extensionLevel;
			signaturePdfVersion = this.GetSignaturePdfVersion (out extensionPrefix, out extensionLevel);
			// A positive comparison means the signature needs a newer version than the document
			// declares; the version is only raised, never lowered.
			int signatureComparison = signaturePdfVersion.CompareTo (this.Document.Version);
			if (signatureComparison > 0) {
				this.Document.Version = signaturePdfVersion;
			}
			// The extension level is set only when the signature version is at least the document
			// version, so it never pairs with an older version.
			if (extensionPrefix != null && signatureComparison >= 0) {
				this.Document.SetExtensionLevel (extensionPrefix, signaturePdfVersion, extensionLevel);
			}
			base.BeforeSignatureBuild ();
		}

		protected override void Initialize () {
			if (this.HasChangedContent) {
				// Base initialization may change the document, so object classification must run
				// after it to see those changes.
				base.Initialize (); // May change document

				if (this.Options.UpdateDateInformation) this.Document.Info.ModificationDate = this.BuildTime;

				// Must follow the modification date update, since that change marks the info
				// object as changed.
				this.CalculateRemovedChangedAddedObjects ();
			}
		}

		protected PdfIndirectObject SetTrailerEncryption (PdfFileSection fileSection, out bool isNew) {
			if (this.File.EncryptionDictionary != null) {
				// An existing indirect encryption dictionary keeps its reference; otherwise a copy
				// is wrapped in a new indirect object that the caller must write.
				PdfIndirectObject encryptionReference = fileSection.PreviousSection.Trailer.Encrypt.IndirectParent;
				if (encryptionReference != null) {
					isNew = false;
				} else {
					isNew = true;
					encryptionReference = PdfIndirectObject.Create (this.File.EncryptionDictionary.Clone (false));
					fileSection.Trailer.Source[PdfFileTrailer.EncryptEntryInfo] = encryptionReference;
				}
				return encryptionReference;
			}
			isNew = false;
			return null;
		}

		protected sealed override void SetTemporaryReadOnly () {
			if (this.HasChangedContent) {
				// Note. We don't check the object's ChangeStatus before setting read-only:
				// - If the change status is New it's no need to set read-only - there have been no serialization before
				// - If the change status is Removed then it has not yet been serialized and should not be serialized
				// - If the change status is Changed then it should be already read-only
				// So do not check object's ChangeStatus
				this.RemovedObjects.Execute (obj => obj.SetShallowReadOnly ());
				this.ChangedObjects.Execute (obj => obj.SetShallowReadOnly ());
				this.AddedObjects.Execute (obj => obj.SetShallowReadOnly ());
				this.OtherObjects.Execute (obj => obj.SetShallowReadOnly ());
			}
		}

		protected sealed override void ResetTemporaryReadOnly () {
			if (this.HasChangedContent) {
				this.RemovedObjects.Execute (obj => obj.SetNoneReadOnly ());
				// Changed and added objects are validated when made writable again because they
				// were the ones serialized.
				this.ChangedObjects.Execute (obj => obj.SetNoneReadOnlyAndValidate ());
				this.AddedObjects.Execute (obj => obj.SetNoneReadOnlyAndValidate ());
				this.OtherObjects.Execute (obj => obj.SetNoneReadOnly ());
			}
		}

		protected sealed override PdfFileReader CreateReader () {
			// Returning null here defers reader creation until the changed, removed and added
			// objects are known.
			return null; // No need to create until the changed/removed objects are detected and added (after initialize)
		}

		protected sealed override PdfFileHeader BuildHeader () {
			return null; // Always by the base PdfFile.Header
		}

		protected PdfFileSection TruncateIfNecessary () {
			return this.ShouldTruncate ?
				this.Document.FileObjects.FileSection.Truncate () :
				this.File.LastSection;
		}

		private static bool FreeUnreachableObjects (PdfDocument document) {
			// Unreachable objects are freed when always requested, or when requested for fully
			// read documents and every object has already been read.
			return document.SaveOptions.FreeUnreachableObjects || (document.FileObjects.AllRead && document.SaveOptions.FreeUnreachableObjectsIfAllRead);
		}

		private void CalculateRemovedChangedAddedObjects () {
			// With freeing enabled every object is read so reachability from the document
			// dictionary is complete; unreachable ones become removed.
			if (FreeUnreachableObjects (this.Document)) {
				this.Document.FileObjects.ReadAll ();
				using (PdfMarkedObjectCollection reachableObjects = this.Document.Dictionary.GetDescendantIndirectObjects (true)) {
					List<PdfIndirectObject> removedObjects = new List<PdfIndirectObject> ();
					List<PdfIndirectObject> changedObjects = new List<PdfIndirectObject> ();
					List<PdfIndirectObject> otherObjects = new List<PdfIndirectObject> ();
					foreach (PdfIndirectObject obj in this.Document.FileObjects) {
						if (!reachableObjects.Contains (obj)) {
							removedObjects.Add (obj);
						} else if (obj.IsChanged) {
							changedObjects.Add (obj);
						} else {
							otherObjects.Add (obj);
						}
					}
					this.RemovedObjects = removedObjects.AsReadOnly ();
					this.ChangedObjects = changedObjects.AsReadOnly ();
					// Added objects are the new ones among everything reachable, not only among
					// file objects, since new objects are not yet in FileObjects.
					this.AddedObjects = (from obj in reachableObjects
						where obj.IsNew
						select obj).ToList ().AsReadOnly ();
					this.OtherObjects = otherObjects.AsReadOnly ();
				}
			} else {
				List<PdfIndirectObject> changedObjects = new List<PdfIndirectObject> ();
				List<PdfIndirectObject> otherObjects = new List<PdfIndirectObject> ();
				// Without freeing, nothing is removed; only objects reachable from the dictionary
				// or from changed objects are searched for new ones.
				using (PdfMarkedObjectCollection reachableObjects = this.Document.Dictionary.GetDescendantIndirectObjects (false)) {
					foreach (PdfIndirectObject obj in this.Document.FileObjects) {
						if (obj.IsChanged) {
							changedObjects.Add (obj);
							// Collects descendants of each changed object into the same set so new
							// objects referenced only from changed ones count as added.
							obj.GetDescendantIndirectObjects (reachableObjects, false);
						} else {
							otherObjects.Add (obj);
						}
					}
					this.RemovedObjects = Empty<PdfIndirectObject>.Collection;
					this.ChangedObjects = changedObjects.AsReadOnly ();
					this.AddedObjects = (from obj in reachableObjects
						where obj.IsNew
						select obj).ToList ().AsReadOnly ();
					this.OtherObjects = otherObjects.AsReadOnly ();
				}
			}
		}

		internal static bool IsContentChanged (PdfDocument document) {
			// Try to find out whether some declared objects have been removed
			// At first let's check the document dictionary (most frequest case (1))
			if (document.Dictionary.IsChanged) return true;
			// Proceed checking all the declared objects
			if (FreeUnreachableObjects (document)) {
				document.FileObjects.ReadAll ();
				using (PdfMarkedObjectCollection reachableObjects = document.Dictionary.GetDescendantIndirectObjects (true)) {
					// Check if any file object has been changed or does not exist in the reachableObjects (removed)
					if (document.FileObjects.Any (obj => !reachableObjects.Contains (obj) || obj.IsChanged)) {
						return true;
					}
					// Check if there are no added (new) objects (2)
					// This is necesseary to know whether FreeUnreachableObjects=true and there are no changed objects
					// Otherwise the document is unchanged
					// Note that addding another object (say newly parsed) does not change document content
					if (reachableObjects.Any (obj => obj.IsNew)) {
						return true;
					}
				}
			} else if (document.FileObjects.Any (obj => obj.IsChanged)) {
				return true; // Declared object has been changed (2)
			}
			return false;
		}

		protected int AssignIds (IEnumerable<PdfIndirectObject> addedFileObjects, PdfFileSection section, out int previousFreeObjectNumber) {
			return AssignIds (this.AddedObjects.Concat (addedFileObjects), this.RemovedObjects, section, this.Options, out previousFreeObjectNumber);
		}

		protected List<PdfFileObjectEntry> CreateFileObjectEntriesWithFreeList (int addedFileObjectsCount, int previousFreeObjectNumber, PdfFileSection previousSection) {
			// The extra 1 in the capacity leaves room for the free list head entry.
			List<PdfFileObjectEntry> fileObjectEntries = new List<PdfFileObjectEntry> (1 + this.RemovedObjects.Count + this.ChangedObjects.Count + this.AddedObjects.Count +
			                                                                           addedFileObjectsCount);
			// Removed objects that were never written have no file id, so only previously stored
			// ones free an id.
			IEnumerable<PdfIndirectObjectIdentifier> freeIds = this.Document.FileObjects.Remove (this.RemovedObjects.Where (obj => !obj.IsNew));
			int firstFreeObjectNumber;
			if (previousFreeObjectNumber < 0) {
				// With no out-of-order free number, the free list links to the first reusable free
				// id of the previous section, or 0 when none exists.
				PdfFileObjectIdentifier firstFreeId = previousSection.GetFreeReusableFileObjectIds ().FirstOrDefault ();
				firstFreeObjectNumber = firstFreeId != null ? firstFreeId.ObjectNumber : 0;
			} else {
				firstFreeObjectNumber = previousFreeObjectNumber;
			}
			fileObjectEntries.AddRange (PdfFileObjectEntry.GetFreeListAndOthers (freeIds, firstFreeObjectNumber));
			return fileObjectEntries;
		}

		protected void PositionAtEnd (PdfFileSection previousSection) {
			FileWriter.SetPosition (previousSection.EndPosition);
		}

		// return the last chosen object number if out-of-order
		private static int AssignIds (IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<PdfIndirectObject> removedObjects, PdfFileSection section, PdfSaveOptions options, out int previousFreeObjectNumber) {
			// A nonzero cross-reference type allows compressed objects, and then only objects with
			// CanReuseId may take reused ids.
			var canObjectsCompress = section.CrossReferenceType != 0;
			if (options.UseFreeUnreachableObjects) {
				// Removed ids are reused first, then previous free entries, then gaps in
				// numbering, and finally new numbers after the previous Size.
				AssignRemovedObjectsIds (addedObjects.Where (obj => obj.IsNew && (!canObjectsCompress || obj.CanReuseId)), GetRemovedReusableObjects (removedObjects));
			}
			// -1 signals that previous free entries were not used, which
			// CreateFileObjectEntriesWithFreeList reads as no out-of-order free number.
			previousFreeObjectNumber = options.UseFreeCrossReferenceEntries ? AssignPreviousFreeEntriesIds (addedObjects.Where (obj => obj.IsNew && (!canObjectsCompress || obj.CanReuseId)), section.PreviousSection.GetFreeReusableFileObjectIds ()) : -1;

			if (options.UseUndefinedObjectNumbers) {
				AssignUndefinedObjectNumbers (addedObjects.Where (obj => obj.IsNew), section.PreviousSection.GetUndefinedObjectNumbers ());
			}

			// Only objects still new after the earlier steps get fresh numbers; each step skips
			// objects that already have an id.
			return AssignNewObjectNumbers (addedObjects.Where (obj => obj.IsNew), section.PreviousSection.Size);
		}

		private static IEnumerable<PdfIndirectObject> GetRemovedReusableObjects (IEnumerable<PdfIndirectObject> removedObjects) {
			/* c) The object numbers of the deleted objects can be re-used only if there is no
			 * version of any of those objects in any earlier PDF update. This can occur
			 * if an update deletes an object that was added by an earlier update.
			 * The deleted partials in the update shall be reused only if the generation 
			 * is less than 65534.*/
			return removedObjects.Where (obj => obj.Id.GenerationNumber < 65534);
		}

		private static void AssignRemovedObjectsIds (IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<PdfIndirectObject> removedObjects) {
			using (IEnumerator<PdfIndirectObject> addedEnumerator = addedObjects.GetEnumerator ()) {
				using (IEnumerator<PdfIndirectObject> removedEnumerator = removedObjects.GetEnumerator ()) {
					// Pairs items until either sequence runs out; extra added objects fall through
					// to later numbering steps.
					while (addedEnumerator.MoveNext () && removedEnumerator.MoveNext ()) {
						PdfIndirectObject added = addedEnumerator.Current;
						PdfIndirectObject removed = removedEnumerator.Current;
						removed.RootFileObjects.MoveFreeId (removed, added);
					}
				}
			}
		}

		// return previousFreeObjectNumber: the last chosen object id if out-of-order, otherwise already chosen id
		private static int AssignPreviousFreeEntriesIds (IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<PdfFileObjectIdentifier> freeFileObjectIds) {
			int lastChoosenObjecNumber = -1;
			using (IEnumerator<PdfIndirectObject> addedEnumerator = addedObjects.GetEnumerator ()) {
				using (IEnumerator<PdfFileObjectIdentifier> freeEnumerator = freeFileObjectIds.GetEnumerator ()) {
					while (addedEnumerator.MoveNext () && freeEnumerator.MoveNext ()) {
						PdfIndirectObject obj = addedEnumerator.Current;
						PdfFileObjectIdentifier entry = freeEnumerator.Current;
						// Captures the free chain link before ResetEntry clears it, so the caller
						// can continue the free list from there.
						lastChoosenObjecNumber = entry.NextFreeObjectNumber; // Last not changed

						entry.ResetEntry ();

						obj.RootFileObjects.Add (obj, entry);
					}
				}
			}
			return lastChoosenObjecNumber;
		}

		private static void AssignUndefinedObjectNumbers (IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<int> objectNumbers) {
			using (IEnumerator<PdfIndirectObject> addedEnumerator = addedObjects.GetEnumerator ()) {
				using (IEnumerator<int> objectNumberEnumerator = objectNumbers.GetEnumerator ()) {
					while (addedEnumerator.MoveNext () && objectNumberEnumerator.MoveNext ()) {
						PdfIndirectObject obj = addedEnumerator.Current;
						int number = objectNumberEnumerator.Current;
						obj.RootFileObjects.Add (obj, number);
					}
				}
			}
		}
	}
}
