/*
 * Mutable state shared across one reading pass over an ODT package. It holds dictionaries of
 * styles, master pages, comments, fonts, fill images and manifest media types keyed by name or
 * path, plus default styles and the current master page. Per-list level and numbering counters are
 * keyed by list id; when no id is passed, the list methods fall back to LastListId. Levels are
 * stored raw but returned clamped to the range 0 to 10. Pictures are loaded from package parts and
 * their format is taken from the manifest, then the extension, then the content.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Processing;
using RalsaLin.Document.OpenDocument.Styles;
using RalsaLin.Drawing.Imaging;
using RalsaLin.IO;

namespace RalsaLin.Document.OpenDocument
{
	internal class OdtReaderContext
	{
		public OdtReaderContext(DocumentModel document, OdtPackageBuilderBase packageBuilder)
		{
			Document = document;
			PackageBuilder = packageBuilder;
		}

		public DocumentModel Document { get; }

		public Dictionary<string, OdtDropCapProperties> DropCapProperties { get; } = new Dictionary<string, OdtDropCapProperties>();

		public OdtLineNumbering Linenumbering { get; set; }

		public ListStyle OutlineStyle { get; set; }

		public OdtPackageBuilderBase PackageBuilder { get; }

		#region Properties

		public Dictionary<string, OdtGraphicStyle> GraphicStyles { get; } = new Dictionary<string, OdtGraphicStyle>();

		public Dictionary<string, OdtParagraphStyle> ParagraphStyles { get; } = new Dictionary<string, OdtParagraphStyle>();

		public Dictionary<string, OdtSectionStyle> SectionStyles { get; } = new Dictionary<string, OdtSectionStyle>();

		public Dictionary<string, OdtTableCellStyle> TableCellStyles { get; } = new Dictionary<string, OdtTableCellStyle>();

		public Dictionary<string, OdtTableColumnStyle> TableColumnStyles { get; } = new Dictionary<string, OdtTableColumnStyle>();

		public Dictionary<string, OdtTableRowStyle> TableRowStyles { get; } = new Dictionary<string, OdtTableRowStyle>();

		public Dictionary<string, OdtTableStyle> TableStyles { get; } = new Dictionary<string, OdtTableStyle>();

		public Dictionary<string, OdtTextStyle> TextStyles { get; } = new Dictionary<string, OdtTextStyle>();

		public Dictionary<Shape, OdtGraphicProperties> ShapeGraphicStyles { get; } = new Dictionary<Shape, OdtGraphicProperties>();

		public OdtGraphicStyle DefaultGraphicStyle { get; set; }

		public OdtParagraphStyle DefaultParagraphStyle { get; set; }

		public OdtSectionStyle DefaultSectionStyle { get; set; }

		public OdtTableCellStyle DefaultTableCellStyle { get; set; }

		public OdtTableColumnStyle DefaultTableColumnStyle { get; set; }

		public OdtTableRowStyle DefaultTableRowStyle { get; set; }

		public OdtTableStyle DefaultTableStyle { get; set; }

		public OdtTextStyle DefaultTextStyle { get; set; }

		public OdtMasterPage CurrentMasterPage { get; set; }
		public Dictionary<string, Comment> Comments { get; } = new Dictionary<string, Comment>();

		public Dictionary<string, OdtStyleFontFace> FontFaces { get; } = new Dictionary<string, OdtStyleFontFace>();

		public string LastListId
		{
			// Fallback example: no id set and last list style "L1" gives "L1"; with neither set
			// the result is "", so list dictionary keys are never null.
			get { return lastListId ?? LastListStyle?.Name ?? ""; }
			set { lastListId = value; }
		}

		public ListLevelFormat LastListLevelFormat { get; set; }

		public ListStyle LastListStyle { get; set; }

		public Dictionary<string, ListStyle> ListStyles { get; } = new Dictionary<string, ListStyle>();

		public Dictionary<string, OdtMasterPage> MasterPages { get; } = new Dictionary<string, OdtMasterPage>();

		public OdtMasterPage DefaultMasterPage { get; set; }

		public Dictionary<string, OdtNotesConfiguration> NotesConfigurations { get; } = new Dictionary<string, OdtNotesConfiguration>();

		public Dictionary<string, OdtNumberDateStyle> NumberDateStyles { get; } = new Dictionary<string, OdtNumberDateStyle>();

		public Dictionary<string, PageSetup> PageSetups { get; } = new Dictionary<string, PageSetup>();

		public Dictionary<string, PictureData> FillImages { get; } = new Dictionary<string, PictureData>();

		/// <summary>
		/// Looked up with the same path TryGetPictureData receives, which is without the "/" it
		/// prepends for TryGetPart.
		/// </summary>
		public Dictionary<string, string> ManifestMediaTypes { get; } = new Dictionary<string, string>();

		#endregion

		private string lastListId;

		/// <summary>
		/// Raw level per list id; it may go below 0 or above 10, and readers clamp it through
		/// GetLevel.
		/// </summary>
		private readonly Dictionary<string, int> listLevels = new Dictionary<string, int>();

		/// <summary>
		/// Per list id, then per level, the last number handed out by IncreaseListNumber.
		/// </summary>
		private readonly Dictionary<string, Dictionary<int, int>> listNumbers = new Dictionary<string, Dictionary<int, int>>();

		private readonly Dictionary<string, ListStyle> listStyles = new Dictionary<string, ListStyle>();

		/// <summary>
		/// Checked first by TryGetPictureData, keyed by the same path without a leading slash.
		/// </summary>
		private readonly Dictionary<string, PictureData> pictures = new Dictionary<string, PictureData>();

		private int GetLevel(int level)
		{
			// Example: -1 becomes 0 and 12 becomes 10.
			return System.Math.Min(10, System.Math.Max(0, level));
		}

		public void CopyListAttributes(string from, string to)
		{
			if (listLevels.TryGetValue(from, out int level))
				listLevels[to] = level;
			if (listStyles.TryGetValue(from, out var style))
				listStyles[to] = style;
			if (listNumbers.TryGetValue(from, out var numbers))
				listNumbers[to] = numbers;
		}

		public int CurrentLevel(string id = null)
		{
			if (id == null)
				id = LastListId;
			if (!listLevels.TryGetValue(id, out int level))
			{
				// The first query for an unknown id records level 0.
				listLevels[id] = level = 0;
			}

			return GetLevel(level);
		}

		public int SetCurrentLevel(int level, string id = null)
		{
			if (id == null)
				id = LastListId;
			// Stores and returns the value unclamped. Example: SetCurrentLevel(15) returns 15,
			// while a later CurrentLevel returns 10.
			return listLevels[id] = level;
		}

		public int DecreaseListLevel(string id = null)
		{
			if (id == null)
				id = LastListId;
			// Example: a stored 0 becomes -1 and the method returns 0. An unknown id is stored as
			// 0.
			var level = listLevels.TryGetValue(id, out var current) ? current - 1 : 0;
			listLevels[id] = level;
			return GetLevel(level);
		}

		public ListFormat GetListFormat(string id = null)
		{
			// The style always comes from LastListStyle, whatever id is passed; only the level
			// depends on the id.
			return new ListFormat
			{
				Style = LastListStyle,
				ListLevelNumber = CurrentLevel(id)
			};
		}

		public ListFormat GetListFormat(int level, string id = null)
		{
			return new ListFormat
			{
				Style = LastListStyle,
				ListLevelNumber = SetCurrentLevel(level, id)
			};
		}

		public int IncreaseListLevel(string id = null)
		{
			if (id == null)
				id = LastListId;
			int level;
			// An unknown id starts at level 0, not 1, so the first increase for a new list gives
			// level 0.
			if (listLevels.TryGetValue(id, out int current))
				level = current + 1;
			else
				level = 0;

			listLevels[id] = level;
			return GetLevel(level);
		}

		public int IncreaseListNumber(string id = null)
		{
			if (id == null)
				id = LastListId;
			if (!listNumbers.TryGetValue(id, out var levelNumbers))
				listNumbers[id] = levelNumbers = new Dictionary<int, int>();

			var level = CurrentLevel(id);
			// Counters are kept per level. Example: the first call at level 2 returns 0 and the
			// next returns 1, while other levels keep their own counts.
			if (!levelNumbers.TryGetValue(level, out var number))
				number = -1;
			return levelNumbers[level] = number + 1;
		}

		public int SetListNumber(int number, string id = null)
		{
			if (id == null)
				id = LastListId;
			// Stores one level below the clamped current level, not below 0. Example: a stored 3
			// becomes 2, and a stored 12 is clamped to 10 and becomes 9.
			var level = System.Math.Max(0, CurrentLevel(id) - 1);
			listLevels[id] = level;
			return level;
		}

		public void CheckMasterPageChange(string masterPageName)
		{
			// A new section starts only for a known name that differs from the current master
			// page; null or unknown names keep the current section.
			if (masterPageName != null && masterPageName != CurrentMasterPage?.Name &&
				MasterPages.TryGetValue(masterPageName, out var masterPage))
			{
				CurrentMasterPage = masterPage;
				var newSection = new Section(Document);
				masterPage.Apply(newSection);
				Document.Sections.Add(newSection);
			}
		}

		public bool TryGetPictureData(string fullPath, out PictureData pictureData)
		{
			// Cached data is returned first. On a cache miss, the part is copied into memory and
			// its format is resolved from the manifest media type, then the file extension, then
			// the bytes.
			if (pictures.TryGetValue(fullPath, out pictureData))
				return true;

			var memory = new MemoryStream();
			if (!PackageBuilder.TryGetPart("/" + fullPath, out var stream))
				return false;

			StreamExtensions.CopyTo(stream, memory);
			// Rewinding lets both the format check and PictureData read from the start.
			memory.Position = 0;

			PictureFormat? format = null;
			if (ManifestMediaTypes.TryGetValue(fullPath, out var type))
				format = type.ToPictureFormatFromMediaType();
			if (format == null)
			{
				int dotIndex = fullPath.LastIndexOf('.');
				if (dotIndex != -1)
					format = fullPath.Substring(dotIndex + 1).ToPictureFormatFromExtension();
			}

			if (format == null)
				format = BitmapDecoder.GetEncodingFormat(memory, out var _).ToPictureFormat();
			if (format == null)
				return false;

			pictureData = PictureData.Create(memory, format.Value);
			return true;
		}
	}
}
