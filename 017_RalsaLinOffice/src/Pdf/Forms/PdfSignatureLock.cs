/*
 * Wraps a PDF signature reference dictionary so that callers can read which lock a signature
 * applies. The constructor attaches the wrapper to its dictionary, and the static constructor
 * registers a factory that builds the same wrapper from a dictionary. CreateDocMPD and
 * CreateFieldMDP write a transform method, transform parameters and a digest method, and the
 * FieldMDP case also writes Data. AuthorPermission and LockedFields branch on TransformMethod and
 * read the parameters through TransformParams, which wraps them as a read-only
 * PdfSignatureLockedFieldCollection.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Security;
using PdfTransformMethod = RalsaLin.Office.Pdf.Forms.PdfSignatureReferenceTransformMethod;

namespace RalsaLin.Office.Pdf.Forms
{
	// Entries in the signature reference dictionary
	// /TransformMethod /TransformParams /Data /DigestLocation /DigestMethod /DigestValue
	internal sealed class PdfSignatureLock : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TransformMethodEntryInfo= 
			new PdfDictionaryEntryInfo("TransformMethod", PdfValueTypes.Name, 477, PdfVersion.PDF_1_0,
				PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TransformParamsEntryInfo= 
			new PdfDictionaryEntryInfo("TransformParams", PdfValueTypes.Dictionary, 477, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DataEntryInfo= 
			new PdfDictionaryEntryInfo("Data", PdfValueTypes.Various, 478, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DigestMethodEntryInfo= 
			new PdfDictionaryEntryInfo("DigestMethod", PdfValueTypes.Name, 478, PdfVersion.PDF_1_0,
				PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DigestValueEntryInfo= 
			new PdfDictionaryEntryInfo("DigestValue", PdfValueTypes.String, -731, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DigestLocationEntryInfo= 
			new PdfDictionaryEntryInfo("DigestLocation", PdfValueTypes.Array, -731, PdfVersion.PDF_1_0);
		
		#region Static Block

		static PdfSignatureLock()
		{
			// Registering the factory lets code that only holds a dictionary get a
			// PdfSignatureLock wrapped around it.
			RegisterAttachedObjectFactory(
				PdfObjectFactory.FromDictionary<PdfSignatureLock>(
					(PdfDictionary dictionary) => new PdfSignatureLock(dictionary)));
		}

		#endregion

		#region Methods

		/// <summary>
		/// The dictionary is sized for its three entries. The nested collection initializer calls
		/// Add on the existing readonly dictionary rather than assigning it. The parameters passed
		/// in are already deep read-only, because CreateDocMDPTransformParams sets that before
		/// returning them.
		/// </summary>
		internal static PdfSignatureLock CreateDocMPD(PdfInteger p)
		{
			return new PdfSignatureLock(PdfDictionary.Create(3))
				{
					TransformMethod= PdfTransformMethod.DocMDP,
					dictionary=
						{
							{ TransformParamsEntryInfo.Key, PdfSignatureLockedFieldCollection.CreateDocMDPTransformParams(p) }
						},
					DigestMethod= Security.PdfHashAlgorithm.MD5,
				};
		}

		/// <summary>
		/// Sized for four entries. TransformParams holds the indirect parent of a dictionary built
		/// from a clone of lockedFields' own dictionary, not that dictionary itself. Data refers to
		/// the catalog through its indirect parent.
		/// </summary>
		internal static PdfSignatureLock CreateFieldMDP(PdfSignatureLockedFieldCollection lockedFields, PdfDocument document)
		{
			return new PdfSignatureLock(PdfDictionary.Create(4))
				{
					TransformMethod = PdfTransformMethod.FieldMDP,
					dictionary =
						{
							{ TransformParamsEntryInfo.Key, lockedFields.CloneToFieldMDPTransformParams().IndirectParent }
						},
					Data= document.CatalogDictionary.IndirectParent,
					DigestMethod = Security.PdfHashAlgorithm.MD5,
				};
		}

		#endregion

		#region PrivateData

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		#endregion

		#region Construction

		/// <summary>
		/// Setting AttachedObject ties this wrapper to the dictionary, so later lookups of the
		/// dictionary's attached object return this instance.
		/// </summary>
		private PdfSignatureLock(PdfDictionary dictionary)
		{
			this.dictionary= dictionary;
			this.dictionary.AttachedObject= this;
		}

		#endregion

		#region Overrides of PdfBasicObject
		
		internal override PdfBasicCollection Source
		{
			get { return dictionary; }
		}

		internal override PdfDictionary Dictionary
		{
			get { return dictionary; }
		}

		#endregion
		
		#region Properties

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfTransformMethod TransformMethod
		{
			// Reads .Value on the enum lookup, so the getter needs the Required TransformMethod
			// entry to resolve to a known value.
			get { return PdfEnum.GetEnum<PdfTransformMethod>((PdfName)dictionary[TransformMethodEntryInfo]).Value; }
			set { dictionary[TransformMethodEntryInfo]= PdfEnum.GetName(value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfSignatureLockedFieldCollection TransformParams
		{
			get
			{
				// Returns null when the entry is absent. A dictionary that already has a wrapper
				// returns that wrapper. Otherwise the parameters are made deep read-only before
				// they are wrapped, so the wrapper for a freshly read dictionary always sits over
				// read-only data.
				var transformParams= (PdfDictionary)dictionary[TransformParamsEntryInfo];
				if (transformParams == null)
					return null;
				if (transformParams.AttachedObject != null)
					return (PdfSignatureLockedFieldCollection)transformParams.AttachedObject;
				transformParams.SetDeepReadOnly();
				return transformParams.GetOrCreateAttachedObject<PdfSignatureLockedFieldCollection>();
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBasicObject Data
		{
			get { return dictionary[DataEntryInfo]; }
			set { dictionary[DataEntryInfo]= value; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfHashAlgorithm? DigestMethod
		{
			get { return PdfEnum.GetEnum<PdfHashAlgorithm>((PdfName)dictionary[DigestMethodEntryInfo]); }
			// Assigning null stores null for the DigestMethod entry instead of a name.
			set { dictionary[DigestMethodEntryInfo]= value.HasValue ? PdfEnum.GetName(value.Value) : null; }
		}

		/// <summary>
		/// Maps the DocMDP P entry through ConvertBackPermission; for example, P 3 yields
		/// CommentAndFillForm.
		/// </summary>
		public PdfUserAccessPermissions? AuthorPermission
		{
			get
			{
				// Null for FieldMDP locks, and for a DocMDP lock with no parameters,
				// because TransformParams returns null.
				return TransformMethod == PdfTransformMethod.DocMDP ? TransformParams?.Permission : null;
			}
		}

		public PdfSignatureLockedFieldCollection LockedFields
		{
			get
			{
				// Returns the whole parameters wrapper, whose Selector and names give the FieldMDP
				// locking rule.
				return TransformMethod == PdfTransformMethod.FieldMDP ? TransformParams : null;
			}
		}

		#endregion
	}
}
