/*
 * Holds the settings for plain-text saving. The defaults are UTF-8 without a byte order mark and
 * the platform newline between paragraphs. Save wraps the stream in a StreamWriter and writes the
 * whole document range.
 */
using System;
using System.IO;
using System.Text;
using RalsaLin.Document.Txt;

namespace RalsaLin.Document
{
	/// <summary>
	/// Describes options for writing a document in <see cref="DocumentFormat.Txt"/> file format.
	/// </summary>
	public sealed class TxtSaveOptions : SaveOptions
	{
		/// <summary>
		/// Passing false means no byte order mark is emitted.
		/// </summary>
		private Encoding encoding = new UTF8Encoding(false);
		private string paragraphBreak = Environment.NewLine;

		public override string ContentType
		{
			// The charset is the encoding's web name, for example "text/plain; charset=utf-8".
			get { return "text/plain; charset=" + Encoding.WebName; }
		}

		internal override bool CopyToMemoryStream
		{
			get { return false; }
		}

		public Encoding Encoding
		{
			get { return encoding; }
			set
			{
				if (value == null)
					throw new ArgumentNullException("value");
				encoding = value;
			}
		}

		public string ParagraphBreak
		{
			get { return paragraphBreak; }
			// Null is stored as an empty string, so paragraphs are then written with no separator.
			set { paragraphBreak = value ?? string.Empty; }
		}

		internal override void Save(DocumentModel document, Stream stream, string path)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			var sw = new StreamWriter(stream, Encoding);
			new TxtWriter(new ContentRange(document), ParagraphBreak, sw, TxtWriterMode.WriteFullTxtDocument).Write();
		}
	}
}
