/*
 * Base for handlers that encrypt or decrypt PDF strings and stream data. Transform decides, for
 * each piece of data, whether it is changed and which abstract method handles it, while subclasses
 * supply the algorithms. The decision rests on flags read once from PdfEncryption in the
 * constructor. Raw mode means decrypt, and any other mode means encrypt. When nothing is done,
 * Transform returns false, with null bytes and zero index and count.
 */
using System;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf.Security
{
	internal abstract class PdfSecurityHandler : IPdfSecurityHandler, IDisposable
	{
		private readonly bool transformStrings;
		private readonly bool supportsCryptFilters;
		private readonly bool transformStreams;
		private readonly bool transformEmbeddedFiles;
		private readonly bool transformMetadata;

		protected PdfEncryption Encryption
		{
			get;
		}

		protected internal abstract byte[] DecryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount);

		protected internal abstract byte[] EncryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount);

		protected internal abstract byte[] DecryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount);

		protected internal abstract byte[] EncryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount);

		protected internal abstract byte[] DecryptEmbeddedFile(PdfIndirectObjectIdentifier id,
			PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount);

		protected internal abstract byte[] EncryptEmbeddedFile(PdfIndirectObjectIdentifier id,
			PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount);

		protected PdfSecurityHandler(PdfEncryption encryption)
		{
			transformStrings = encryption.EncryptStrings;
			// Crypt filters count only from encryption version 4. Below that, an Identity filter
			// is ignored and the stream still goes through the later rules.
			supportsCryptFilters = encryption.V >= 4;
			transformStreams = encryption.EncryptStreams;
			transformEmbeddedFiles = encryption.EncryptEmbeddedFiles;
			transformMetadata = encryption.EncryptMetadataStreams;

			Encryption = encryption;
		}

		/// <summary>
		/// A null stream means the bytes are a string. Otherwise the stream's crypt filter and Type
		/// entry choose the branch. For example, in Raw mode an EmbeddedFile stream with
		/// embedded-file encryption turned on goes to DecryptEmbeddedFile.
		/// </summary>
		public bool Transform(PdfStreamDataMode mode, PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, PdfStream stream, out byte[] outBytes, out int outIndex, out int outCount)
		{
			if (stream == null)
			{
				if (transformStrings)
				{
					outBytes = mode == PdfStreamDataMode.Raw
						? DecryptString(id, bytes, index, count, out outIndex, out outCount)
						: EncryptString(id, bytes, index, count, out outIndex, out outCount);

					return true;
				}

				outBytes = null;
				outIndex = 0;
				outCount = 0;
				return false;
			}

			var cryptFilter = stream.Filters.CryptFilter;
			// An Identity crypt filter leaves the data unchanged.
			if (cryptFilter?.CryptFilterName == PdfCryptFilterName.Identity && supportsCryptFilters)
			{
				outBytes = null;
				outIndex = 0;
				outCount = 0;
				return false;
			}

			var typeName = stream.Dictionary.TypeValue;
			// A stream with no Type entry follows the general stream flag.
			if (typeName == null && transformStreams)
			{
				outBytes = mode == PdfStreamDataMode.Raw
					? DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
					: EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

				return true;
			}

			var type = typeName.GetEnum<PdfObjectType>();
			if (type.HasValue)
			{
				switch (type.Value)
				{
					// Cross-reference streams are never transformed, whatever the flags say.
					case PdfObjectType.XRef:
						outBytes = null;
						outIndex = 0;
						outCount = 0;
						return false;
					case PdfObjectType.EmbeddedFile:
						if (transformEmbeddedFiles)
						{
							outBytes = mode == PdfStreamDataMode.Raw
								? DecryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
								: EncryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

							return true;
						}

						outBytes = null;
						outIndex = 0;
						outCount = 0;
						return false;
					// Metadata streams use the stream methods but have their own flag, so metadata
					// can stay plain while other streams are encrypted.
					case PdfObjectType.Metadata:
						if (transformMetadata)
						{
							outBytes = mode == PdfStreamDataMode.Raw
								? DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
								: EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

							return true;
						}

						outBytes = null;
						outIndex = 0;
						outCount = 0;
						return false;
				}
			}

			// Any other Type, or one not found in PdfObjectType, falls back to the general stream
			// flag.
			if (transformStreams)
			{
				outBytes = mode == PdfStreamDataMode.Raw
					? DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount)
					: EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);

				return true;
			}

			outBytes = null;
			outIndex = 0;
			outCount = 0;
			return false;
		}

		public virtual void Dispose()
		{
		}
	}
}
