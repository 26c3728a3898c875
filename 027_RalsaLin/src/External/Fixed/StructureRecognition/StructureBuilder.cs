/*
 * Turns a collection of fixed pages into sections of page visuals, and lays out the content of
 * each page as paragraphs and tables. Build walks the pages in order. For each page it builds a
 * visual with BuildPage and stores it on the page. It groups consecutive visuals into a section
 * for as long as SectionVisual.TryAdd accepts them. BuildPage flips drawing coordinates, sorts the
 * visuals, groups text into lines by baseline and merges line-like rectangles into separators. It
 * then hands lines and separators to TableBuilder and ParagraphBuilder. AddSection finishes each
 * non-empty section by setting content bounds, indents and spacing between pages.
 */
namespace External.Fixed.StructureRecognition
{
    using System;
    using System.Collections.Generic;
    using External.Fixed.Content;

    /// <summary>
    /// Содержит методы для создания логической структуры fixed-файла.
    /// </summary>
    internal static class StructureBuilder
    {
        /// <summary>
        /// Создает логичную структуру для fixed-страниц.
        /// </summary>
        /// <param name="fixedPages">Fixed-страницы.</param>
        /// <returns>Коллекция разделов, которые содержат страницы.</returns>
        public static VisualCollection<SectionVisual> Build(FixedPageCollection fixedPages)
        {
            VisualCollection<SectionVisual> sections = new VisualCollection<SectionVisual>();
            SectionVisual section = new SectionVisual();

            foreach (FixedPage fixedPage in fixedPages)
            {
                // The visual is stored on the page itself before grouping, so every page keeps its
                // visual whichever section it lands in.
                fixedPage.ContentVisual = BuildPage(fixedPage);

                // A rejected page closes the current section and opens a fresh one. The result of
                // the second TryAdd is not checked.
                if (!section.TryAdd(fixedPage.ContentVisual))
                {
                    AddSection(sections, section);

                    section = new SectionVisual();
                    section.TryAdd(fixedPage.ContentVisual);
                }
            }

            // The last section is never closed inside the loop, so it is flushed here. With zero
            // pages it stays empty, AddSection skips it, and an empty collection is returned.
            AddSection(sections, section);

            return sections;
        }

        /// <summary>
        /// Создает объект для дальнейшего использования на основе fixed-страницы.
        /// </summary>
        /// <param name="fixedPage">Fixed-страница.</param>
        /// <returns>Объект визуализации страницы.</returns>
        private static PageVisual BuildPage(FixedPage fixedPage)
        {
            PageVisual page = new PageVisual(new Rectangle(
                0,
                0,
                fixedPage.Width,
                fixedPage.Height));

            List<TextVisual> textVisuals = new List<TextVisual>();
            List<RectangleVisual> rectangleVisuals = new List<RectangleVisual>();
            List<ImageVisual> imageVisuals = new List<ImageVisual>();

            // The three lists are filled in place and come back sorted.
            BuildContent(
                fixedPage.Content.GetContentDrawings(),
                fixedPage.Height,
                textVisuals,
                rectangleVisuals,
                imageVisuals);

            // BuildLines is a lazy iterator, so the list fixes one set of LineVisual objects.
            // Without it, the bounds set on the next line would be lost on the next enumeration,
            // which would create new lines.
            List<LineVisual> lines = new List<LineVisual>(BuildLines(textVisuals));
            // Line bounds come from their children and must be set before table recognition reads
            // the lines.
            lines.ForEach(l => l.Bounds = l.ChildrenBounds);

            // The conversion is lazy too, and each enumeration would rebuild the separators. The
            // list lets RecognizeTables and BuildTable share the same objects.
            List<BorderLineVisual> separators =
                new List<BorderLineVisual>(ConvertRectanglesToSeparators(rectangleVisuals));

            foreach (Visual block in BuildParagraphsAndTables(lines, page, separators))
            {
                page.Children.Add(block);
            }

            return page;
        }

        /// <summary>
        /// Собирает контетные объекты в объекты визуализации.
        /// </summary>
        /// <param name="drawings">Контентные объекты.</param>
        /// <param name="height">Высота страницы.</param>
        /// <param name="texts">Объекты визуализации текста.</param>
        /// <param name="rectangles">Объекты визуализации прямоугольников.</param>
        /// <param name="images">Объекты визуализации изображения.</param>
        private static void BuildContent(
            IEnumerable<ContentDrawing> drawings,
            double height,
            List<TextVisual> texts,
            List<RectangleVisual> rectangles,
            List<ImageVisual> images)
        {
            // With the usual affine order of these six values, this maps y to height - y, turning
            // a bottom-up y axis into a top-down one. For example, with a height of 800, y = 100
            // becomes 700.
            Matrix matrixForY = new Matrix(1, 0, 0, -1, 0, height);

            foreach (ContentDrawing drawing in drawings)
            {
                switch (drawing.DrawingType)
                {
                    case DrawingType.Text:
                        texts.AddRange(((TextDrawing)drawing).ToVisuals(matrixForY));
                        break;

                    case DrawingType.Path:
                        rectangles.AddRange(((PathDrawing)drawing).ToVisuals(matrixForY));
                        break;

                    case DrawingType.Image:
                        images.Add(((ImageDrawing)drawing).ToVisual(matrixForY));
                        break;

                    // Drawing types other than text, path and image produce no visuals.
                    default:
                        break;
                }
            }

            // BuildLines joins only neighbouring texts, so this ordering decides which texts can
            // share a line.
            texts.Sort();
            rectangles.Sort();
            images.Sort();
        }

        /// <summary>
        /// Распределяет текстовые визуальные объекты по указанию о том, что они относятся к одной строке.
        /// </summary>
        /// <param name="texts">Текстовые объекты визуализации.</param>
        /// <returns>Список строки текста для страницы.</returns>
        private static IEnumerable<LineVisual> BuildLines(IEnumerable<TextVisual> texts)
        {
            LineVisual lineVisual = new LineVisual();
            // The initial value is never compared, because the first text always sets the
            // baseline.
            double baseline = 0;

            foreach (TextVisual document in texts)
            {
                if (lineVisual.Children.Count == 0)
                {
                    lineVisual.Children.Add(document);
                    baseline = document.Baseline;
                    continue;
                }

                // Each text is compared with the baseline of the first text in the line, through
                // DoubleComparer. For example, baselines 100, 100 and 112 give two lines.
                if (DoubleComparer.Equals(document.Baseline, baseline))
                {
                    lineVisual.Children.Add(document);
                    continue;
                }

                yield return lineVisual;

                lineVisual = new LineVisual();
                lineVisual.Children.Add(document);
                baseline = document.Baseline;
            }

            // Flushes the last open line. Empty input yields nothing.
            if (lineVisual.Children.Count > 0)
            {
                yield return lineVisual;
            }
        }

        /// <summary>
        /// Распределяет строки текста на таблицы и параграфы.
        /// </summary>
        /// <param name="lines">Строки текста.</param>
        /// <param name="page">Страница.</param>
        /// <param name="separators">Разделители для формирования таблиц.</param>
        /// <returns>Объекты визуализаии таблиц и параграфов.</returns>
        private static IEnumerable<Visual> BuildParagraphsAndTables(
            List<LineVisual> lines,
            PageVisual page,
            IEnumerable<BorderLineVisual> separators)
        {
            // Passed in empty to RecognizeTables. The Index values of table lines and the
            // paragraph ranges below are positions in this list.
            List<SegmentLineVisual> segmentLines = new List<SegmentLineVisual>();
            // Copying to a list runs table recognition to the end before segmentLines is read by
            // index or count.
            List<TableVisual> tables = new List<TableVisual>(TableBuilder.RecognizeTables(lines, page, separators, segmentLines));

            // Index of the first segment line not yet emitted as a paragraph or as part of a
            // table.
            int lastIndex = 0;

            foreach (TableVisual table in tables)
            {
                VisualCollection<SegmentLineVisual> tableLines = table.Lines;

                // Lines between the previous table and this one become paragraphs, with an
                // inclusive range. For example, lastIndex 0 and a table over indices 3..5 give
                // paragraphs from 0..2, and lastIndex becomes 6.
                int firstIndex = tableLines[0].Index;

                if (firstIndex > lastIndex)
                {
                    foreach (ParagraphVisual paragraph in ParagraphBuilder.ConvertSegmentLinesToParagraphs(
                        segmentLines,
                        lastIndex,
                        firstIndex - 1))
                    {
                        yield return paragraph;
                    }
                }

                lastIndex = tableLines[tableLines.Count - 1].Index + 1;
                yield return TableBuilder.BuildTable(table, page, separators, segmentLines);
            }

            // Trailing lines after the last table become paragraphs. With no tables, this covers
            // every segment line.
            if (segmentLines.Count > lastIndex)
            {
                foreach (
                    ParagraphVisual paragraph in
                        ParagraphBuilder.ConvertSegmentLinesToParagraphs(
                            segmentLines,
                            lastIndex,
                            segmentLines.Count - 1))
                {
                    yield return paragraph;
                }
            }
        }

        /// <summary>
        /// Объединяет, если это возможно, прямоугольники в линии.
        /// </summary>
        /// <param name="rectangles">Прямоугольники без объединения.</param>
        /// <returns>Разделители из прямоугольников.</returns>
        private static IEnumerable<BorderLineVisual> ConvertRectanglesToSeparators(
            IEnumerable<RectangleVisual> rectangles)
        {
            List<BorderLineVisual> lines = new List<BorderLineVisual>();

            foreach (RectangleVisual rectangle in rectangles)
            {
                // Убедиться, что прямоугольник похож на линию, отсеять фрагменты диаграммы
                if (Math.Min(rectangle.Bounds.Width, rectangle.Bounds.Height) /
                    Math.Max(rectangle.Bounds.Width, rectangle.Bounds.Height)
                    > 0.5)
                {
                    continue;
                }

                bool result = false;

                // The first existing separator that accepts the rectangle absorbs it. Otherwise
                // the rectangle starts a new separator. Separators are never merged with each
                // other afterwards, so the result depends on the sorted order of the rectangles.
                foreach (BorderLineVisual line in lines)
                {
                    if (line.TryAdd(rectangle))
                    {
                        result = true;
                        break;
                    }
                }

                if (!result)
                {
                    lines.Add(new BorderLineVisual(rectangle));
                }
            }

            foreach (BorderLineVisual line in lines)
            {
                yield return line;
            }
        }

        /// <summary>
        /// Добавляет раздел с дополнительными элементами.
        /// </summary>
        /// <param name="sections">Коллекция разделов.</param>
        /// <param name="section">Добавляемый раздел.</param>
        private static void AddSection(VisualCollection<SectionVisual> sections, SectionVisual section)
        {
            // Empty sections are neither added nor processed.
            if (section.Children.Count > 0)
            {
                sections.Add(section);

                // The bounds returned here are applied to every page of the section.
                Rectangle contentBounds = section.SetContentBounds(
                    new Rectangle(72, 72, 72, 72));

                for (int i = 0; i < section.Children.Count; i++)
                {
                    PageVisual page = section.Children[i];
                    page.SetBlockSpaceIndent(contentBounds);
                    page.AppendWhitespace();

                    // Spacing across a page break is checked from the second page onwards.
                    if (i > 0)
                    {
                        ParagraphVisual previousParagraph =
                            section.Children[i - 1].Children.Last as ParagraphVisual;
                        ParagraphVisual currentParagraph = page.Children.First as ParagraphVisual;

                        // Spacing is cleared only when the previous page ends with a paragraph,
                        // the current page starts with one, and the gap is smaller than the
                        // current paragraph's minimum height. For example, a SpaceAfter of 8
                        // against a MinimumHeight of 12 is cleared.
                        if (previousParagraph != null && currentParagraph != null
                            && previousParagraph.SpaceAfter < currentParagraph.MinimumHeight)
                        {
                            previousParagraph.ClearSpaceAfter();
                        }
                    }
                }

                // The final paragraph of the section's last page loses its trailing space whether
                // or not it is large.
                ParagraphVisual lastParagraph = section.Children.Last.Children.Last as ParagraphVisual;

                if (lastParagraph != null)
                {
                    lastParagraph.ClearSpaceAfter();
                }
            }
        }
    }
}
