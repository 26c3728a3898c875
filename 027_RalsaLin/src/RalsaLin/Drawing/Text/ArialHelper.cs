using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Drawing.Text.Fonts.IO;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen;
using RalsaLin.IO;

namespace RalsaLin.Drawing.Text
{
	internal static class LocalizedStringsHelper
	{
		/// <summary>
		/// Returns en-US (LCID 1033) as soon as it is met. Otherwise it returns the English entry
		/// with the lowest LCID, where English means a primary language ID of 9 in the low ten
		/// bits. For example, en-GB (2057) wins over en-AU (3081). It returns default when there is
		/// no English entry or the input is null.
		/// </summary>
		public static KeyValuePair<CultureInfo, string> GetPrimaryEnglishEntry(this IEnumerable<KeyValuePair<CultureInfo, string>> strings)
		{
			KeyValuePair<CultureInfo, string> result = default(KeyValuePair<CultureInfo, string>);
			if (strings != null)
			{
				foreach (KeyValuePair<CultureInfo, string> keyValuePair in strings)
				{
					if (keyValuePair.Key != null)
					{
						CultureInfo key = keyValuePair.Key;
						if ((key.LCID & 1023) == 9)
						{
							if (key.LCID == 1033)
							{
								result = keyValuePair;
								break;
							}
							if (result.Key == null || result.Key.LCID > key.LCID)
							{
								result = keyValuePair;
							}
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// The en-US entry, else the one of highest LCID; entries without a culture are skipped.
		/// </summary>
		public static KeyValuePair<CultureInfo, string> GetEnglishOrHighestEntry(this IEnumerable<KeyValuePair<CultureInfo, string>> strings)
			=> GetEnglishOrHighestEntry(strings, false, true);

		/// <summary>
		/// Keeps the first en-US entry and the entry with the highest LCID; on equal LCIDs the
		/// earlier entry stays. If breakOnInvalidCulture is set, a null culture clears both and
		/// stops the scan, so the caller gets default. englishFirst picks which of the two is
		/// preferred when both exist.
		/// </summary>
		public static KeyValuePair<CultureInfo, string> GetEnglishOrHighestEntry(this IEnumerable<KeyValuePair<CultureInfo, string>> strings, bool breakOnInvalidCulture, bool englishFirst)
		{
			KeyValuePair<CultureInfo, string> result = default(KeyValuePair<CultureInfo, string>);
			KeyValuePair<CultureInfo, string> result2 = default(KeyValuePair<CultureInfo, string>);
			if (strings != null)
			{
				foreach (KeyValuePair<CultureInfo, string> keyValuePair in strings)
				{
					CultureInfo key = keyValuePair.Key;
					if (key != null)
					{
						if (key.LCID == 1033 && result.Key == null)
						{
							result = keyValuePair;
						}
						if (result2.Key == null || result2.Key.LCID < key.LCID)
						{
							result2 = keyValuePair;
						}
					}
					else if (breakOnInvalidCulture)
					{
						result = default(KeyValuePair<CultureInfo, string>);
						result2 = default(KeyValuePair<CultureInfo, string>);
						break;
					}
				}
			}
			if (englishFirst)
			{
				if (result.Key == null)
				{
					return result2;
				}
				return result;
			}
			else
			{
				if (result2.Key == null)
				{
					return result;
				}
				return result2;
			}
		}

		
		/// <summary>
		/// A null culture is replaced by the current culture, or by the invariant culture if there
		/// is none. For duplicate keys the first value wins. Null input returns a shared empty
		/// read-only dictionary rather than a new one.
		/// </summary>
		public static IDictionary<CultureInfo, string> SortCultures(this IEnumerable<KeyValuePair<CultureInfo, string>> strings)
		{
			if (strings != null)
			{
				SortedDictionary<CultureInfo, string> sortedDictionary = new SortedDictionary<CultureInfo, string>(LocalizedStringsHelper.CultureInfoComparer.Instance);
				foreach (KeyValuePair<CultureInfo, string> current in strings)
				{
					CultureInfo key = current.Key ?? (CultureInfo.CurrentCulture ?? CultureInfo.InvariantCulture);
					if (!sortedDictionary.ContainsKey(key))
					{
						sortedDictionary.Add(key, current.Value);
					}
				}
				return sortedDictionary;
			}
			return ReadOnlyDictionary<CultureInfo, string>.Empty;
		}

		
		/// <summary>
		/// Null cultures map to Language.Current, which is fetched once and reused for later null
		/// keys. For duplicate languages the first value wins.
		/// </summary>
		public static IDictionary<Language, string> SortLanguages(this IEnumerable<KeyValuePair<CultureInfo, string>> strings)
		{
			if (strings != null)
			{
				SortedDictionary<Language, string> sortedDictionary = new SortedDictionary<Language, string>(LocalizedStringsHelper.LanguageComparer.Instance);
				Language language = null;
				foreach (KeyValuePair<CultureInfo, string> current in strings)
				{
					CultureInfo key = current.Key;
					Language language2;
					if (key == null)
					{
						language2 = language;
						if (language == null)
						{
							language2 = Language.Current;
							language = language2;
						}
					}
					else
					{
						language2 = Language.GetLanguage(key.Name);
					}
					Language key2 = language2;
					if (!sortedDictionary.ContainsKey(key2))
					{
						sortedDictionary.Add(key2, current.Value);
					}
				}
				return sortedDictionary;
			}
			return ReadOnlyDictionary<Language, string>.Empty;
		}

		
		private sealed class CultureInfoComparer : IComparer<CultureInfo>
		{
			public static readonly LocalizedStringsHelper.CultureInfoComparer Instance = new LocalizedStringsHelper.CultureInfoComparer();

			private CultureInfoComparer()
			{
			}

			/// <summary>
			/// Orders by culture name as an ordinal string compare; a null culture sorts before any
			/// other.
			/// </summary>
			public int Compare(CultureInfo x, CultureInfo y)
			{
				return StringComparer.Ordinal.Compare(x?.ToString(), y?.ToString());
			}
		}

		
		private sealed class LanguageComparer : IComparer<Language>
		{
			public static readonly LocalizedStringsHelper.LanguageComparer Instance = new LocalizedStringsHelper.LanguageComparer();

			private LanguageComparer()
			{
			}

			/// <summary>
			/// Orders ordinally by IETF tag; null sorts first.
			/// </summary>
			public int Compare(Language x, Language y)
			{
				return StringComparer.Ordinal.Compare(x?.IetfLanguageTag, y?.IetfLanguageTag);
			}
		}
	}
	
	internal sealed class PackFontUri : Uri, IEquatable<PackFontUri>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Uri PackFontBaseUri = FontUriHelper.CreatePackUri("font:///");

		internal class PackFontFile : FontFile
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private CanonicalGlyphTypeface[] glyphTypefaces;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private Defined<Font> font;

			internal PackFontUri PackUri { get; private set; }

			/// <summary>
			/// Reads and timestamps are delegated to the owning URI's source file; the font and
			/// typefaces are built lazily from it.
			/// </summary>
			internal PackFontFile(PackFontUri packUri)
			{
				PackUri = packUri;
			}

			internal sealed override Uri Uri
			{
				get
				{
					return PackUri;
				}
			}

			internal sealed override string Extension
			{
				get
				{
					return System.IO.Path.GetExtension(PackUri.PartComponent);
				}
			}

			internal sealed override DateTime LastWriteTimeUtc
			{
				get
				{
					// For a URI made from a byte array the source is a MemoryFontFile, so this
					// getter throws NotSupportedException.
					return PackUri.source.LastWriteTimeUtc;
				}
			}

			internal Font Font
			{
				get
				{
					// The Defined wrapper, not a null check, decides whether deserialization has
					// run yet.
					if (!font.IsDefined)
					{
						font = (Defined<Font>)CreateFont(this);
					}
					return (Font)font;
				}
			}

			private CanonicalGlyphTypeface[] GlyphTypefaces
			{
				get
				{
					if (glyphTypefaces == null)
					{
						glyphTypefaces = CreateGlyphTypefaces(this);
					}
					return glyphTypefaces;
				}
			}

			/// <summary>
			/// The StyleSimulations value is used directly as an array index, 0 to 3. If the family
			/// scan left that slot empty and the font is a glyph font, a typeface with index -1 is
			/// built for it and cached in the same array.
			/// </summary>
			internal CanonicalGlyphTypeface this[StyleSimulations styleSimulations]
			{
				get
				{
					int num = (int)styleSimulations;
					CanonicalGlyphTypeface canonicalGlyphTypeface = GlyphTypefaces[num];
					if (canonicalGlyphTypeface == null)
					{
						Font font = Font;
						if (font != null && font.IsGlyph)
						{
							// Writes the field directly; the GlyphTypefaces getter above has
							// already made sure it is not null.
							glyphTypefaces[num] = (canonicalGlyphTypeface = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(Uri, styleSimulations), -1, (GlyphFont)font));
						}
					}
					return canonicalGlyphTypeface;
				}
			}

			internal override Stream Open()
			{
				return PackUri.source.Open();
			}

			internal virtual void CopyTo(Stream stream)
			{
				using (Stream stream2 = Open())
				{
					StreamExtensions.CopyTo(stream2, stream);
				}
			}

			
			/// <summary>
			/// Exceptions that IsCritical reports are rethrown; any other failure yields a null
			/// font.
			/// </summary>
			private static Font CreateFont(FontFile fontFile)
			{
				Font result;
				try
				{
					result = FontSerializerProvider.Deserialize(fontFile);
				}
				catch (Exception ex)
				{
					if (ex.IsCritical())
					{
						throw;
					}
					result = null;
				}
				return result;
			}

			
			/// <summary>
			/// Indexes the typefaces by style simulation into four slots. Only the first family is
			/// used. If that family is composite, all slots stay empty. A later typeface with the
			/// same simulation overwrites an earlier one.
			/// </summary>
			private static CanonicalGlyphTypeface[] CreateGlyphTypefaces(FontFile fontFile)
			{
				CanonicalFontFamilyCollection canonicalFontFamilyCollection = new CanonicalFontFamilyCollection(new FontDirectory[]
				{
					new FontDirectory(fontFile.Uri, new FontFile[]
					{
						fontFile
					})
				});
				CanonicalGlyphTypeface[] array = new CanonicalGlyphTypeface[4];
				if (canonicalFontFamilyCollection.Count > 0)
				{
					foreach (CanonicalFontFamily current in canonicalFontFamilyCollection)
					{
						if (current.IsComposite)
						{
							break;
						}
						foreach (CanonicalGlyphTypeface canonicalGlyphTypeface in current.Typefaces)
						{
							int num = (int)canonicalGlyphTypeface.Id.StyleSimulations;
							array[num] = canonicalGlyphTypeface;
						}
						break;
					}
				}
				return array;
			}
		}

		
		private sealed class ValidatedPackFontFile : PackFontUri.PackFontFile
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private byte[] data;

			internal ValidatedPackFontFile(PackFontUri packUri) : base(packUri)
			{
			}

			
			/// <summary>
			/// Built from the unvalidated File's font, so both views share one deserialization. An
			/// empty result is cached too, so the rebuild is tried only once.
			/// </summary>
			private byte[] Data
			{
				get
				{
					if (data == null)
					{
						data = PackFontUri.ValidatedPackFontFile.CreateValidFont(PackUri.File.Font);
					}
					return data;
				}
			}

			
			internal override Stream Open()
			{
				byte[] data = Data;
				// An empty image means the font could not be rebuilt, so the original source bytes
				// are served.
				if (data.Length != 0)
				{
					return new MemoryStream(data, false);
				}
				return base.Open();
			}

			
			internal override void CopyTo(Stream stream)
			{
				byte[] data = Data;
				if (data.Length != 0)
				{
					stream.WriteByteArray(data);
					return;
				}
				base.CopyTo(stream);
			}

			
			/// <summary>
			/// Only TrueTypeOpen fonts can be rebuilt; every other font gives an empty array.
			/// </summary>
			private static byte[] CreateValidFont(Font font)
			{
				TrueTypeOpenFont trueTypeOpenFont = font as TrueTypeOpenFont;
				if (trueTypeOpenFont != null)
				{
					return trueTypeOpenFont.CreateValidTrueTypeOpenFont(null, false);
				}
				return Empty<byte>.Array;
			}
		}

		
		private sealed class MemoryFontFile : FontFile
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static int idCounter;

			private readonly byte[] data;

			/// <summary>
			/// The counter is shared across threads and incremented atomically, so each name is
			/// distinct; the first call with false gives "/memory/font1.ttf".
			/// </summary>
			internal static string GetNextPartComponent(bool hasFragment)
			{
				return "/memory/font" + Interlocked.Increment(ref PackFontUri.MemoryFontFile.idCounter) + (hasFragment ? ".ttc" : ".ttf");
			}

			internal MemoryFontFile(byte[] data)
			{
				this.data = data;
			}

			/// <summary>
			/// A memory-backed font has no path, extension or timestamp; only Open is supported.
			/// </summary>
			internal override Uri Uri
			{
				get
				{
					throw new NotSupportedException();
				}
			}

			internal override string Extension
			{
				get
				{
					throw new NotSupportedException();
				}
			}

			internal override DateTime LastWriteTimeUtc
			{
				get
				{
					throw new NotSupportedException();
				}
			}

			internal override Stream Open()
			{
				// The stream is read-only and wraps the caller's array, so later changes to that
				// array show through.
				return new MemoryStream(data, false);
			}
		}

		internal string PartComponent { get; private set; }

		internal PackFontUri(string partComponent, FontFile source) : base(FontUriHelper.CreatePackUri(PackFontUri.PackFontBaseUri, partComponent, null))
		{
			PartComponent = partComponent;
			this.source = source;
		}

		/// <summary>
		/// Every call gets a new part component, so two URIs made from the same bytes are never
		/// equal.
		/// </summary>
		internal PackFontUri(byte[] data) : this(PackFontUri.MemoryFontFile.GetNextPartComponent(false), new PackFontUri.MemoryFontFile(data))
		{
		}

		/// <summary>
		/// Created on first access and then reused.
		/// </summary>
		internal PackFontUri.PackFontFile File
		{
			get
			{
				return file ?? (file = new PackFontUri.PackFontFile(this));
			}
		}

		internal PackFontUri.PackFontFile ValidatedFile
		{
			get
			{
				return validatedFile ?? (validatedFile = new PackFontUri.ValidatedPackFontFile(this));
			}
		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}

		/// <summary>
		/// A PackFontUri is equal to another only when their part components match; any other
		/// object falls back to Uri equality.
		/// </summary>
		public override bool Equals(object comparand)
		{
			PackFontUri packFontUri = comparand as PackFontUri;
			if ((object)packFontUri == null)
			{
				return base.Equals(comparand);
			}
			return PartComponent == packFontUri.PartComponent;
		}

		public bool Equals(PackFontUri other)
		{
			return PartComponent == other?.PartComponent;
		}

		private readonly FontFile source;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PackFontUri.PackFontFile file;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PackFontUri.PackFontFile validatedFile;
	}
}
