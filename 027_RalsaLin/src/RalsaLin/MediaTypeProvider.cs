/*
 * Maps upper-case file extensions to a media type string and a flag saying whether content of that
 * type should be compressed. The static constructor fills one ordinal dictionary through the two
 * private Add extension overloads, and TryGet is the only read path, so the table is fixed once
 * the type has initialized. Lookups are case-sensitive: ".PDF" matches while ".pdf" does not.
 */
using System;
using System.Collections.Generic;
using System.IO.Packaging;

namespace RalsaLin
{
	/// <summary>
	/// Provides the media type for the given file extension.
	/// </summary>
	internal static class MediaTypeProvider
	{
		// Note: 'shouldCompress' argument should be true in the case of text, XML and HTML-based files in order to significantly reduce the resulting file size.

		private static readonly Dictionary<string, MediaType> items;

		/// <summary>
		/// Runs once, before the first TryGet call. Dictionary.Add throws on a repeated key, so
		/// listing an extension twice makes the type initializer fail, and every later use of the
		/// class then throws TypeInitializationException.
		/// </summary>
		static MediaTypeProvider()
		{
			// StringComparer.Ordinal compares characters exactly, with no culture rules or case
			// folding, which is why every key below is written in upper case.
			Dictionary<string, MediaType> dictionary = new Dictionary<string, MediaType>(StringComparer.Ordinal);

			// Calls with a single extension bind to the non-params Add overload, which C# prefers
			// over expanding the params array, so no array is allocated for them.
			dictionary.Add("application/vnd.openxmlformats-officedocument.wordprocessingml.document", false, ".DOCX");
			dictionary.Add("application/vnd.openxmlformats-officedocument.wordprocessingml.template", false, ".DOTX");
			dictionary.Add("application/vnd.ms-word.document.macroEnabled.12", false, ".DOCM");
			dictionary.Add("application/vnd.ms-word.template.macroEnabled.12", false, ".DOTM");
			// Extensions listed after the flag share one media type, so ".DOC" and ".DOT" both map
			// to this type with compression on.
			dictionary.Add("application/msword", true, ".DOC", ".DOT");
			dictionary.Add("application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", false, ".XLSX");
			dictionary.Add("application/vnd.openxmlformats-officedocument.spreadsheetml.template", false, ".XLTX");
			dictionary.Add("application/vnd.ms-excel.sheet.macroenabled.12", false, ".XLSM");
			dictionary.Add("application/vnd.ms-excel.template.macroenabled.12", false, ".XLTM");
			dictionary.Add("application/vnd.ms-excel.sheet.binary.macroEnabled.12", false, ".XLSB");
			dictionary.Add("application/vnd.ms-excel", true, ".XLS", ".XLT");
			dictionary.Add("application/vnd.openxmlformats-officedocument.presentationml.presentation", false, ".PPTX");
			dictionary.Add("application/vnd.openxmlformats-officedocument.presentationml.template", false, ".POTX");
			dictionary.Add("application/vnd.openxmlformats-officedocument.presentationml.slideshow", false, ".PPSX");
			dictionary.Add("application/vnd.ms-powerpoint.presentation.macroEnabled.12", false, ".PPTM");
			dictionary.Add("application/vnd.ms-powerpoint.template.macroEnabled.12", false, ".POTM");
			dictionary.Add("application/vnd.ms-powerpoint.slideshow.macroEnabled.12", false, ".PPSM");
			dictionary.Add("application/vnd.ms-powerpoint", true, ".PPT", ".POT", ".PPS");
			dictionary.Add("application/vnd.ms-xpsdocument", false, ".XPS");
			dictionary.Add("application/vnd.ms-outlook", true, ".MSG");
			dictionary.Add("application/vnd.ms-access", true, ".MDB");
			dictionary.Add("application/vnd.oasis.opendocument.text", false, ".ODT");
			dictionary.Add("application/vnd.oasis.opendocument.text-template", false, ".OTT");
			dictionary.Add("application/vnd.oasis.opendocument.spreadsheet", false, ".ODS");
			dictionary.Add("application/vnd.oasis.opendocument.spreadsheet-template", false, ".OTS");
			dictionary.Add("application/vnd.oasis.opendocument.presentation", false, ".ODP");
			dictionary.Add("application/vnd.oasis.opendocument.presentation-template", false, ".OTP");
			dictionary.Add("application/pdf", true, ".PDF");
			dictionary.Add("application/mbox", true, ".MBOX");
			dictionary.Add("application/xaml+xml", true, ".XAML");
			dictionary.Add("text/plain", true, ".TXT");
			dictionary.Add("text/html", true, ".HTM", ".HTML");
			dictionary.Add("text/rtf", true, ".RTF");
			dictionary.Add("text/xml", true, ".XML");
			dictionary.Add("text/csv", true, ".CSV");
			dictionary.Add("text/tab-separated-values", true, ".TSV");
			dictionary.Add("image/png", false, ".PNG");
			dictionary.Add("image/jpeg", false, ".JPG", ".JPEG");
			dictionary.Add("image/gif", false, ".GIF");
			dictionary.Add("image/bmp", true, ".BMP");
			dictionary.Add("image/tiff", false, ".TIF", ".TIFF");
			dictionary.Add("image/vnd.ms-photo", false, ".WDP");
			dictionary.Add("image/pict", true, ".PIC");
			dictionary.Add("image/svg+xml", true, ".SVG");
			dictionary.Add("audio/mpeg", false, ".MP3");
			dictionary.Add("audio/wav", true, ".WAV");
			dictionary.Add("audio/aiff", true, ".AIF");
			dictionary.Add("audio/ogg", false, ".OGA");
			dictionary.Add("audio/midi", true, ".MID");
			dictionary.Add("video/mpeg", false, ".MP4");
			dictionary.Add("video/avi", false, ".AVI");
			dictionary.Add("video/quicktime", false, ".MOV");
			dictionary.Add("video/ogg", false, ".OGV");
			dictionary.Add("video/vc1", false, ".VC1");
			// Three extensions map to identical values, so a lookup of ".EML" returns the same
			// media type and flag as ".MHT".
			dictionary.Add("message/rfc822", true, ".MHT", ".MHTML", ".EML");

			// The field is assigned only after every entry has been added, so it never refers to a
			// partly filled table.
			items = dictionary;
		}

		#region Public methods

		/// <summary>
		/// Tries to get the media type for the given file extension.
		/// </summary>
		/// <param name="upperExtension">The file extension in upper-case (it is case-sensitive), e.g. ".PDF".</param>
		/// <param name="mediaType">If found, a non-<c>null</c> string representing the media type, e.g. <c>"image/png"</c>; otherwise <c>null</c>.</param>
		/// <returns><c>true</c> if found; otherwise <c>false</c>.</returns>
		public static bool TryGet(string upperExtension, out string mediaType, out bool shouldCompress)
		{
			// It is best for extensions to be in upper-case to avoid string conversion from lower-case every time the dictionary is looked-up.
			if (items.TryGetValue(upperExtension, out MediaType value))
			{
				mediaType = value.Value;
				shouldCompress = value.ShouldCompress;
				return true;
			}

			// On a miss the out string is null and shouldCompress is true, so a caller that
			// ignores the return value still compresses unknown content.
			mediaType = default;
			shouldCompress = true;
			return false;
		}

		#endregion Public methods

		#region Private methods

		private static void Add(this Dictionary<string, MediaType> dictionary, string mediaType, bool shouldCompress, string fileExtension)
		{
			dictionary.Add(fileExtension, new MediaType(mediaType, shouldCompress));
		}

		/// <summary>
		/// Builds the MediaType once and adds it under each extension. Because MediaType is a
		/// struct, each dictionary slot holds its own copy of the same two values. An empty params
		/// array adds nothing.
		/// </summary>
		private static void Add(this Dictionary<string, MediaType> dictionary, string mediaType, bool shouldCompress, params string[] fileExtensions)
		{
			MediaType item = new MediaType(mediaType, shouldCompress);

			foreach (string fileExtension in fileExtensions)
			{
				dictionary.Add(fileExtension, item);
			}
		}

		#endregion Private methods

		#region Private types

		/// <summary>
		/// Pairs the media type string with its compression flag and is stored by value in the
		/// dictionary.
		/// </summary>
		private readonly struct MediaType
		{
			public readonly string Value;
			public readonly bool ShouldCompress;

			public MediaType(string value, bool shouldCompress)
			{
				Value = value;
				ShouldCompress = shouldCompress;
			}
		}

		#endregion Private types
	}
}
