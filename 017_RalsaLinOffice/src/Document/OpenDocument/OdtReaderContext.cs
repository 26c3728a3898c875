/*
 * Shared state for a single read of an OpenDocument text package. Readers fill its style, master
 * page, font, comment and picture tables as parsing goes on, and it keeps per-list counters for
 * nesting level and item numbers keyed by list id. List methods take an optional id and, when it
 * is null, use LastListId. A change of master page starts a new section in the document, and
 * pictures are loaded from package parts once the path-keyed dictionary has been checked.
 */
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.IO;
using RalsaLin.Office.Drawing.Imaging;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal class OdtReaderContext
    {
        /// <summary>
        /// A list id that was set explicitly; while it is null, LastListId falls back to the last
        /// list style's name.
        /// </summary>
        private string lastListId;

        /// <summary>
        /// Nesting level per list id, stored unclamped; values read through GetLevel are clamped to
        /// 0..10.
        /// </summary>
        private readonly Dictionary<string, int> listLevels = new Dictionary<string, int>();

        /// <summary>
        /// For each list id, maps a level to the last number handed out at that level.
        /// </summary>
        private readonly Dictionary<string, Dictionary<int, int>> listNumbers =
            new Dictionary<string, Dictionary<int, int>>();

        private readonly Dictionary<string, ListStyle> listStyles = new Dictionary<string, ListStyle>();

        /// <summary>
        /// Checked first by TryGetPictureData, keyed by the package path without a leading slash.
        /// </summary>
        private readonly Dictionary<string, PictureData> pictures = new Dictionary<string, PictureData>();

        public DocumentModel Document { get; }

        public OdtPackageBuilderBase PackageBuilder { get; }

        public OdtLineNumbering Linenumbering { get; set; }

        public ListStyle OutlineStyle { get; set; }

        public OdtGraphicStyle DefaultGraphicStyle { get; set; }

        public OdtParagraphStyle DefaultParagraphStyle { get; set; }

        public OdtSectionStyle DefaultSectionStyle { get; set; }

        public OdtTableCellStyle DefaultTableCellStyle { get; set; }

        public OdtTableColumnStyle DefaultTableColumnStyle { get; set; }

        public OdtTableRowStyle DefaultTableRowStyle { get; set; }

        public OdtTableStyle DefaultTableStyle { get; set; }

        public OdtTextStyle DefaultTextStyle { get; set; }

        public OdtMasterPage CurrentMasterPage { get; set; }

        public Dictionary<string, OdtDropCapProperties> DropCapProperties { get; } =
            new Dictionary<string, OdtDropCapProperties>();

        public Dictionary<string, OdtGraphicStyle> GraphicStyles { get; } = new Dictionary<string, OdtGraphicStyle>();

        public Dictionary<string, OdtParagraphStyle> ParagraphStyles { get; } = new Dictionary<string, OdtParagraphStyle>();

        public Dictionary<string, OdtSectionStyle> SectionStyles { get; } = new Dictionary<string, OdtSectionStyle>();
        public Dictionary<string, OdtTableCellStyle> TableCellStyles { get; } = new Dictionary<string, OdtTableCellStyle>();
        public Dictionary<string, OdtTableColumnStyle> TableColumnStyles { get; } = new Dictionary<string, OdtTableColumnStyle>();
        public Dictionary<string, OdtTableRowStyle> TableRowStyles { get; } = new Dictionary<string, OdtTableRowStyle>();
        public Dictionary<string, OdtTableStyle> TableStyles { get; } = new Dictionary<string, OdtTableStyle>();

        public Dictionary<string, OdtTextStyle> TextStyles { get; } = new Dictionary<string, OdtTextStyle>();

        public Dictionary<Shape, OdtGraphicProperties> ShapeGraphicStyles { get; } = new Dictionary<Shape, OdtGraphicProperties>();

        public Dictionary<string, Comment> Comments { get; } = new Dictionary<string, Comment>();

        public Dictionary<string, OdtStyleFontFace> FontFaces { get; } = new Dictionary<string, OdtStyleFontFace>();

        public Dictionary<string, ListStyle> ListStyles { get; } = new Dictionary<string, ListStyle>();

        public string LastListId
        {
            // Falls back from the explicit id to LastListStyle's name and then to "", so list
            // lookups always get a non-null key.
            get { return lastListId ?? this.LastListStyle?.Name ?? ""; }
            set { this.lastListId = value; }
        }

        public ListLevelFormat LastListLevelFormat { get; set; }

        public ListStyle LastListStyle { get; set; }

        public Dictionary<string, OdtMasterPage> MasterPages { get; } = new Dictionary<string, OdtMasterPage>();

        public Dictionary<string, OdtNotesConfiguration> NotesConfigurations { get; } = new Dictionary<string, OdtNotesConfiguration>();
        public Dictionary<string, OdtNumberDateStyle> NumberDateStyles { get; } = new Dictionary<string, OdtNumberDateStyle>();

        public Dictionary<string, PageSetup> PageSetups { get; } = new Dictionary<string, PageSetup>();

        public OdtMasterPage DefaultMasterPage { get; set; }

        public Dictionary<string, PictureData> FillImages { get; } = new Dictionary<string, PictureData>();

        public Dictionary<string, string> ManifestMediaTypes { get; } = new Dictionary<string, string>();

        public OdtReaderContext(DocumentModel document, OdtPackageBuilderBase packageBuilder)
        {
            this.Document = document;
            this.PackageBuilder = packageBuilder;
        }

        private int GetLevel(int level)
        {
            // Clamps to the range 0..10: -1 becomes 0 and 12 becomes 10.
            return System.Math.Min(10, System.Math.Max(0, level));
        }

        /// <summary>
        /// Copies level, style and number map from one id to another; entries missing for from
        /// leave to unchanged. The number dictionary is shared by reference, so later increments
        /// under either id affect both.
        /// </summary>
        public void CopyListAttributes(string from, string to)
        {
            int listLevel;
            if (listLevels.TryGetValue(from, out listLevel))
                listLevels[to] = listLevel;

            ListStyle listStyle;
            if (listStyles.TryGetValue(from, out listStyle))
                listStyles[to] = listStyle;

            Dictionary<int, int> listNumber;
            if (listNumbers.TryGetValue(from, out listNumber))
                listNumbers[to] = listNumber;
        }

        public int CurrentLevel(string id = null)
        {
            if (id == null)
                id = LastListId;

            int level;
            // An unknown id is registered at level 0, so this read also changes the table.
            if (!listLevels.TryGetValue(id, out level))
                listLevels[id] = level = 0;

            return GetLevel(level);
        }

        public int SetCurrentLevel(int level, string id = null)
        {
            if (id == null)
                id = LastListId;

            // Stores and returns the level without clamping, unlike CurrentLevel:
            // SetCurrentLevel(15) returns 15, while a later CurrentLevel returns 10.
            return listLevels[id] = level;
        }

        public int DecreaseListLevel(string id = null)
        {
            if (id == null)
                id = LastListId;

            int level;
            // An unknown id starts at 0, not -1. A stored 0 becomes -1 and the method returns 0,
            // so a following IncreaseListLevel stores 0 and returns 0, not 1.
            level = listLevels.TryGetValue(id, out level) ? level - 1 : 0;
            listLevels[id] = level;
            return GetLevel(level);
        }

        public ListFormat GetListFormat(string id = null)
        {
            // The style is always LastListStyle whatever id is passed; only the level depends on
            // id.
            return new ListFormat()
                {
                    Style = LastListStyle,
                    ListLevelNumber = CurrentLevel(id)
                };
        }

        public ListFormat GetListFormat(int level, string id = null)
        {
            // Also stores the level for the id, so later CurrentLevel calls see it.
            return new ListFormat()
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
            // An unknown id starts at 0 rather than 1: the first call on a new id returns 0 and
            // the second returns 1.
            level = listLevels.TryGetValue(id, out level) ? level + 1 : 0;
            listLevels[id] = level;
            return GetLevel(level);
        }

        public int IncreaseListNumber(string id = null)
        {
            if (id == null)
                id = LastListId;

            Dictionary<int, int> listNumber;
            if (!listNumbers.TryGetValue(id, out listNumber))
                listNumbers[id] = listNumber = new Dictionary<int, int>();

            // Uses the clamped level and registers the id at level 0 if it is new.
            int level = CurrentLevel(id);

            int number;
            // Numbers start at 0 for each level: the first call at level 2 returns 0 and the next
            // returns 1. Counters for other levels are left unchanged.
            if (!listNumber.TryGetValue(level, out number))
                number = -1;

            return listNumber[level] = number + 1;
        }

        public int SetListNumber(int number, string id = null)
        {
            if (id == null)
                id = LastListId;

            // Stores and returns the clamped current level minus one, floored at zero: level 3
            // becomes 2 and level 0 stays 0.
            int level = System.Math.Max(0, CurrentLevel(id) - 1);

            listLevels[id] = level;
            return level;
        }

        public void CheckMasterPageChange(string masterPageName)
        {
            // A new section starts only for a non-null name that differs from the current master
            // page and exists in MasterPages. Repeating the same name, or using an unknown one,
            // keeps adding content to the current section.
            if (masterPageName != null && masterPageName != CurrentMasterPage?.Name)
            {
                OdtMasterPage masterPage;
                if (MasterPages.TryGetValue(masterPageName, out masterPage))
                {
                    CurrentMasterPage = masterPage;
                    var section = new Section(Document);
                    masterPage.Apply(section);
                    Document.Sections.Add(section);
                }
            }
        }

        public bool TryGetPictureData(string fullPath, out PictureData pictureData)
        {
            if (pictures.TryGetValue(fullPath, out pictureData))
                return true;

            var pictureStream = new MemoryStream();

            Stream partData;

            // Package part paths are rooted while picture paths and manifest keys are not, so
            // "Pictures/a.png" is read from part "/Pictures/a.png". A missing part returns false
            // with pictureData null.
            if (!this.PackageBuilder.TryGetPart("/" + fullPath, out partData))
                return false;

            StreamExtensions.CopyTo(partData, pictureStream);
            // Rewinds the copy so that format sniffing and PictureData.Create both read from the
            // first byte.
            pictureStream.Position = 0;

            PictureFormat? foundFormat = null;
            string mimeType;
            // The format is chosen in this order: the manifest media type, then the text after the
            // last dot, then detection from the content. For example, "Pictures/img.jpg" with no
            // manifest entry is resolved from "jpg".
            if (ManifestMediaTypes.TryGetValue(fullPath, out mimeType))
            {
                foundFormat = mimeType.ToPictureFormatFromMediaType();
            }

            if (foundFormat == null)
            {
                int lastDotIndex = fullPath.LastIndexOf('.');
                if (lastDotIndex != -1)
                {
                    foundFormat = fullPath.Substring(lastDotIndex + 1).ToPictureFormatFromExtension();
                }
            }

            if (foundFormat == null)
            {
                string mediaType;
                foundFormat = BitmapDecoder.GetEncodingFormat(pictureStream, out mediaType).ToPictureFormat();
            }

            // If no step identifies the format, the method fails and pictureData stays null.
            if (foundFormat == null)
                return false;

            pictureData = PictureData.Create(pictureStream, foundFormat.Value);
            return true;
        }
    }
}
