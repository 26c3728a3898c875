using System;
using System.IO;
using System.Text;
using RalsaLin.Document.Txt;

namespace RalsaLin.Document
{
	/// <summary>
	/// Describes options for reading a document in <see cref="DocumentFormat.Txt"/> file format.
	/// </summary>
	public sealed class TxtLoadOptions : LoadOptions
	{
		private Encoding encoding = Encoding.UTF8;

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

		internal override DocumentModel Load(Stream stream, string path)
		{
			// The reader is not disposed, so the caller's stream stays open.
			return TxtReader.Read(new StreamReader(stream, Encoding));
		}
	}
}
