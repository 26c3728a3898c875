namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;
	using System.IO;
	using RalsaLin.Office.Diagnostics.ContractsExtensions;
	using RalsaLin.Office.Globalization;

	[Serializable]
	internal sealed class PreservedPart
	{
		/// <summary>
		/// Gets the absolute path of this part.
		/// </summary>
		public string Path { get; private set; }

		/// <summary>
		/// Gets the content type of this part.
		/// </summary>
		public string ContentType { get; private set; }

		/// <summary>
		/// Gets the part's content encoded on a MemoryStream.
		/// </summary>
		public MemoryStream Stream { get; private set; }

		/// <summary>
		/// Initializes a new instance of the PreservedPart class.
		/// </summary>
		/// <param name="path">The absolute path to the part itself.</param>
		/// <param name="contentType">The content type this part stores internally.</param>
		/// <param name="stream">The part content, typically XML encoded data.</param>
		public PreservedPart(string path, string contentType, MemoryStream stream)
		{
			// All three arguments are required. An empty path or content type throws just as null
			// does.
			if (string.IsNullOrEmpty(path))
				throw new ArgumentException(Messages.ItemNullOrEmpty("path"), "path");

			if (string.IsNullOrEmpty(contentType))
				throw new ArgumentException(Messages.ItemNullOrEmpty("contentType"), "contentType");

			if (stream == null)
				throw new ArgumentNullException("stream");

			this.Path = path;
			this.ContentType = contentType;
			this.Stream = stream;
		}
	}
}
