/*
 * Shows the page number on which the named bookmark lands.
 */
namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class PageRefField : NumericFieldBase
    {
        public PageRefField(string name)
        {
            Name = name;
        }

        public string Name { get; }

        protected override string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number)
        {
            // In the rendering phase, the bookmark's own section decides the page setup, number
            // format and chapter, replacing the values seeded from the field's section.
            if (isRenderingPhase && formattedDocument.TryGetBookmarkInfo(Name, out var data))
            {
                pageSetup = data.bookmark.GetAncestor<Section>()?.PageSetup;
                pageNumberFormat = pageSetup?.PageNumberFormat ?? string.Empty;
                if (pageSetup?.ChapterNumberSeparator != null)
                    chapter = PageField.GetChapterNumber(data.bookmark, pageSetup.ChapterHeadingStyleIndex, NumberFormat);

                number = data.shownPageNumber;
            }
            else if (fieldInfos.TryGetBookmarkInfo(Name, out data))
            {
                if (pageSetup?.ChapterNumberSeparator != null)
                    chapter = PageField.GetChapterNumber(data.bookmark, pageSetup.ChapterHeadingStyleIndex, NumberFormat);

                number = data.shownPageNumber;
            }

            // number stays -1 when the bookmark was found in neither place. That gives an error
            // message while rendering and "XX" before that.
            if (number >= 0)
                return null;

            return isRenderingPhase ? string.Format("Bookmark '{0}' is not defined within the document.", Name) : "XX";
        }
    }
}
