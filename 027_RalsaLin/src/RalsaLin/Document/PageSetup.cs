/*
 * Holds the page layout of one section: size, orientation, paper type, margins, borders, line
 * numbering, columns, page numbering, colour and chapter-number options. Size and paper type are
 * linked. A standard paper type sets width and height for the current orientation, a new width or
 * height switches to Custom, and changing orientation swaps the two. When line numbering is on,
 * attaching to a section or enabling numbering adds the LineNumber style to the document. Clone
 * copies every field directly, duplicating margins, columns and border options.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document
{
    public sealed class PageSetup
    {
        /// <summary>
        /// This is the inclusive range, 1 to 9, accepted for ChapterHeadingStyleIndex.
        /// </summary>
        private const int minimumChapterStyleIndex = 1;
        private const int maximumChapterStyleIndex = 9;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Section parent;
        private double pageWidth;
        private double pageHeight;
        private Orientation orientation;
        /// <summary>
        /// Null means Custom; otherwise it holds the PaperType value as an int.
        /// </summary>
        internal int? paperType;
        private double lineNumberDistanceFromText;
        private LineNumberRestartSetting lineNumberRestartSetting;
        /// <summary>
        /// Line numbering starts at 1 and counts by 1 unless changed. Both setters reject values
        /// below 1.
        /// </summary>
        private int lineStartingNumber = 1;
        private int lineNumberCountBy = 1;
        private TextColumnCollection textColumns;
        private int? pageStartingNumber;
        private Color pageColor;
        /// <summary>
        /// A nullable three-state value that Clone copies as is.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? OnlyAllowEditingOfFormFields;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool includeChapterNumber;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int chapterHeadingStyleIndex = minimumChapterStyleIndex;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ChapterSeparatorType chapterSeparatorType;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Section Parent
        {
            get => parent;
            // Attaching to a section with line numbering already on makes sure the owning document
            // has the LineNumber style. This covers numbering that was set before the page setup
            // had a parent.
            set
            {
                parent = value;
                if (parent != null && lineNumberRestartSetting != LineNumberRestartSetting.None)
                {
                    parent.Document.Styles.GetOrAdd(StyleTemplateType.LineNumber);
                }
            }
        }

        public SectionStart SectionStart { get; set; }

        public bool RightToLeft { get; set; }

        public NumberStyle PageNumberStyle { get; set; }

        public PageVerticalAlignment VerticalAlignment { get; set; }

        internal object Tag { get; set; }

        /// <summary>
        /// PaperType is set last so that A4 width and height are computed for the default
        /// orientation.
        /// </summary>
        public PageSetup()
        {
            TextColumns = new TextColumnCollection(1);
            pageMargins = new PageMargins();
            PaperType = PaperType.A4;
        }

        public double PageWidth
        {
            get => pageWidth;
            set
            {
                // Assigning the current width does nothing, so PaperType is left alone. Any other
                // value must be above 0 and switches PaperType to Custom while keeping the height.
                if (value != PageWidth)
                {
                    if (value <= 0)
                    {
                        throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreater(0));
                    }

                    pageWidth = value;
                    PaperType = PaperType.Custom;
                }
            }
        }

        public double PageHeight
        {
            get => pageHeight;
            set
            {
                if (value != PageHeight)
                {
                    if (value <= 0)
                    {
                        throw new ArgumentException(Messages.ValueNeedsToBeGreater(0));
                    }

                    pageHeight = value;
                    PaperType = PaperType.Custom;
                }
            }
        }

        public PaperType PaperType
        {
            // The stored value, or 0 when null, is passed to IsCustom. When that returns true,
            // Custom is reported; otherwise the stored value is returned as a PaperType.
            get => RalsaLin.PaperTypeToValueConverter.IsCustom(paperType.GetValueOrDefault()) ? PaperType.Custom : (PaperType)paperType.GetValueOrDefault();
            set
            {
                // Custom stores null and keeps the current width and height.
                paperType = (value != PaperType.Custom) ? (int?)value : null;
                // A standard type recomputes pageWidth and pageHeight in points, swapped for
                // Landscape.
                if (PaperType != PaperType.Custom)
                {
                    RalsaLin.PaperTypeToValueConverter.ConvertToPoints((int)PaperType, this.Orientation == Orientation.Landscape, out pageWidth, out pageHeight);
                }
            }
        }

        public Orientation Orientation
        {
            get => orientation;
            set
            {
                // Setting the same orientation does nothing, which prevents a double swap.
                if (orientation != value)
                {
                    orientation = value;
                    // Width and height are exchanged, for example 100 by 200 becomes 200 by 100.
                    // The paper type is kept.
                    Util.Swap(ref pageWidth, ref pageHeight);
                }
            }
        }

        private PageMargins pageMargins;

        public PageMargins PageMargins
        {
            get => pageMargins;
            // Assigning null installs default margins, so the property does not hand out null.
            set => pageMargins = value ?? new PageMargins();
        }

        /// <summary>
        /// This is true once the PageBorders getter has been read, whether or not any border was
        /// set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasPageBorderOptions => pageBorders != null;

        /// <summary>
        /// The raw per-side border values; a length of 0 means no page border has been set yet.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal MultipleBordersData pageBordersData;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PageBorders pageBorders;

        /// <summary>
        /// Created lazily on first access, which is also what makes HasPageBorderOptions true.
        /// </summary>
        public PageBorders PageBorders => pageBorders == null ? pageBorders = new PageBorders(this) : pageBorders;

        public double LineNumberDistanceFromText
        {
            get => lineNumberDistanceFromText;
            set
            {
                if (value < 0)
                {
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreaterOrEqual(0));
                }

                lineNumberDistanceFromText = value;
            }
        }

        public LineNumberRestartSetting LineNumberRestartSetting
        {
            get => lineNumberRestartSetting;
            set
            {
                // Turning numbering on adds the LineNumber style to an attached document; turning
                // it off does not remove the style.
                lineNumberRestartSetting = value;
                if (lineNumberRestartSetting != LineNumberRestartSetting.None)
                {
                    Parent?.Document.Styles.GetOrAdd(StyleTemplateType.LineNumber);
                }
            }
        }

        public int LineStartingNumber
        {
            get => lineStartingNumber;
            set
            {
                if (value < 1)
                {
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreaterOrEqual(1));
                }

                lineStartingNumber = value;
            }
        }

        public int LineNumberCountBy
        {
            get => lineNumberCountBy;
            set
            {
                if (value < 1)
                {
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreaterOrEqual(1));
                }

                lineNumberCountBy = value;
            }
        }

        public TextColumnCollection TextColumns
        {
            get => textColumns;
            [param: AllowNull]
            set => textColumns = value ?? new TextColumnCollection(1);
        }

        public int? PageStartingNumber
        {
            get => pageStartingNumber;
            set
            {
                // Null is stored as given, 0 is allowed, and negative values throw.
                if (value.HasValue && value.Value < 0)
                {
                    throw new ArgumentException(Messages.ValueNeedsToBeGreaterOrEqual(0));
                }

                pageStartingNumber = value;
            }
        }

        public Color PageColor
        {
            get
            {
                // An explicitly set colour wins.
                if (!pageColor.IsEmpty)
                {
                    return pageColor;
                }

                // An unset colour is inherited from the previous section, and that lookup repeats
                // backwards. For example, a third section with no colour shows the first section's
                // red when the second section is also unset.
                if (Parent != null && Parent.ParentCollection != null)
                {
                    int sectionIndex = Parent.ParentCollection.IndexOf(Parent);
                    if (sectionIndex > 0)
                    {
                        // The first section, or a detached one, with no colour returns
                        // Color.Empty.
                        return Parent.ParentCollection[sectionIndex - 1].PageSetup.PageColor;
                    }
                }

                return Color.Empty;
            }
            set => pageColor = value;
        }

        internal bool IncludeChapterNumber
        {
            get => includeChapterNumber;
            set => includeChapterNumber = value;
        }

        internal int ChapterHeadingStyleIndex
        {
            get => chapterHeadingStyleIndex;
            set
            {
                // For example, 0 or 10 throws and leaves the state unchanged.
                if (value < minimumChapterStyleIndex || value > maximumChapterStyleIndex)
                {
                    throw new ArgumentOutOfRangeException(nameof(value), value, $"The one-based index of the heading style must be in range from {minimumChapterStyleIndex} to {maximumChapterStyleIndex}.");
                }

                // Setting a valid index also turns chapter numbering on.
                includeChapterNumber = true;
                chapterHeadingStyleIndex = value;
            }
        }

        internal ChapterSeparatorType ChapterSeparatorType
        {
            get => chapterSeparatorType;
            set
            {
                // Setting any separator also turns chapter numbering on.
                includeChapterNumber = true;
                chapterSeparatorType = value;
            }
        }

        internal DocumentGrid DocumentGrid { get; set; }

        /// <summary>
        /// This reads Parent.Document, so it requires an attached section. Without document
        /// settings it is false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool GutterAtTop => Parent.Document.HasSettings && Parent.Document.Settings.GutterAtTop;

        /// <summary>
        /// The gutter joins the left margin unless it is at the top. For example, left 70.85 with
        /// gutter 10 gives 80.85, or 70.85 when the gutter is at the top.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double LeftMarginAndGutter => pageMargins.Left + (GutterAtTop ? 0 : pageMargins.Gutter);

        /// <summary>
        /// This mirrors LeftMarginAndGutter: the gutter is added to the top margin only when
        /// GutterAtTop is true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double TopMarginAndGutter => pageMargins.Top + (GutterAtTop ? pageMargins.Gutter : 0);

        /// <summary>
        /// Fields are copied directly, skipping the setters. That means no validation, no
        /// paper-type recompute, no style creation, and no Parent, so the clone is detached.
        /// </summary>
        private PageSetup(PageSetup source)
        {
            pageWidth = source.pageWidth;
            pageHeight = source.pageHeight;
            orientation = source.orientation;
            paperType = source.paperType;
            pageMargins = source.pageMargins.Clone();
            // The border values are assigned as is. Border options are copied only when the source
            // ever created its PageBorders, and reading PageBorders here creates the clone's own
            // instance.
            pageBordersData = source.pageBordersData;
            if (source.pageBorders != null)
            {
                source.pageBorders.CloneOptionsTo(PageBorders);
            }
            // TextColumns are cloned, not shared with the source.
            TextColumns = source.TextColumns.Clone();
            lineNumberDistanceFromText = source.lineNumberDistanceFromText;
            lineNumberRestartSetting = source.lineNumberRestartSetting;
            lineStartingNumber = source.lineStartingNumber;
            lineNumberCountBy = source.lineNumberCountBy;
            SectionStart = source.SectionStart;
            PageNumberStyle = source.PageNumberStyle;
            pageStartingNumber = source.pageStartingNumber;
            pageColor = source.pageColor;
            includeChapterNumber = source.includeChapterNumber;
            chapterHeadingStyleIndex = source.chapterHeadingStyleIndex;
            chapterSeparatorType = source.chapterSeparatorType;
            OnlyAllowEditingOfFormFields = source.OnlyAllowEditingOfFormFields;
            VerticalAlignment = source.VerticalAlignment;
            RightToLeft = source.RightToLeft;
            DocumentGrid = source.DocumentGrid;
            Tag = source.Tag;
        }

        public PageSetup Clone()
        {
            return new PageSetup(this);
        }

        internal SingleBorder? GetPageBorder(int borderIndex)
        {
            // With no data set, every index yields null. Otherwise the element at borderIndex is
            // returned.
            return pageBordersData.Length != 0 ? (SingleBorder?)pageBordersData[borderIndex] : null;
        }

        internal void SetPageBorders(Func<MultipleBordersData, MultipleBordersData> bordersDataSetter)
        {
            // Before any border is set, the setter receives ParagraphFormat.emptyBordersData
            // instead of the empty array, and its result becomes the new data.
            pageBordersData = bordersDataSetter(pageBordersData.Length == 0 ? ParagraphFormat.emptyBordersData : pageBordersData);
        }
    }
}
