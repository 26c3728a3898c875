/*
 * Attaches content type metadata to one enum field; ContentTypeConverter reads it by reflection.
 * The content type is required, and the file name extension is optional and stays null when the
 * one-argument constructor is used.
 */
using System;

namespace RalsaLin.DrawingML
{
	[AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
	internal sealed class ContentTypeDescriptionAttribute : Attribute
	{
		public string ContentType { get; }

		public string FileNameExtension { get; }

		/// <summary>
		/// Settable, so it can be given as a named argument in the attribute usage.
		/// </summary>
		public bool ShouldCompress { get; set; }

		public string AlternativeContentType { get; set; }

		public ContentTypeDescriptionAttribute(string contentType, string fileNameExtension)
		{
			ContentType = contentType;
			FileNameExtension = fileNameExtension;
		}

		public ContentTypeDescriptionAttribute(string contentType)
			: this(contentType, null)
		{
		}
	}
}
