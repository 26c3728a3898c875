/*
 * Loads DOCX documents and detects encryption. A stream is decrypted with the Password when it is
 * encrypted, checked against the format analyzer and then read as Open XML; the loader needs a
 * seekable stream.
 */
using System;
using System.IO;
using RalsaLin.Document.Internal;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Encryption;

namespace RalsaLin.Document
{
	public sealed class DocxLoadOptions : LoadOptions
	{
		public String Password
		{
			get;
			set;
		}

		public event EventHandler<OperationProgressChangedEventArgs> ProgressChanged;

		internal EventHandler<OperationProgressChangedEventArgs> ProgressChangedHandler => ProgressChanged;

		public static Boolean IsEncrypted(String path)
		{
			// The file is opened read-only while still letting other processes write to it.
			using (FileStream stream = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
				return IsEncrypted(stream);
		}

		public static Boolean IsEncrypted(Stream stream)
		{
			try
			{
				// Encryption is detected by attempting decryption without a password; any
				// exception is read as not encrypted.
				return OpenXmlEncryption.DecryptOpenXml(stream, null) != null;
			}
			catch
			{
				return false;
			}
			finally
			{
				// Runs whether or not decryption threw, so a seekable stream is always back at the
				// start.
				if (stream.CanSeek)
					stream.Position = 0;
			}
		}

		internal override Boolean MustBeSeekableStream => true;

		internal override DocumentModel Load(Stream stream, String path)
		{
			// The stream returned here, decrypted or not, replaces the one passed in before
			// reading.
			stream = OpenXmlEncryption.CheckAndDecryptOpenXml(stream, Password, FileFormatAnalyzer.IsValidFormat);
			return OpenXml.OpenXmlReader.Load(stream, path, this);
		}
	}
}
