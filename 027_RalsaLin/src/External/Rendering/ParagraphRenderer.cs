/*
 * Lays out one paragraph's leaves into lines during a formatting phase, then draws those stored
 * lines during a later rendering phase. Format resumes where the previous area stopped and lets
 * each leaf call back into FormatText, FormatCharacter, FormatDrawingObject and related methods.
 * These advance the shared cursor fields and answer with a FormatResult, and finished lines are
 * stored as LineInfo records in ParagraphFormatInfo. Render replays each LineInfo, re-measuring
 * justified lines when they were flagged, and leaves call back into the Render and Measure methods
 * to draw words, tabs, underlines, highlights and hyperlinks in left-to-right or bidi order. Both
 * phases share the same mutable cursor fields, so look-ahead code takes a snapshot with
 * SaveBeforeProbing and puts it back with RestoreAfterProbing. Floating drawings from the
 * container push text sideways or below, and footnotes met on the way shrink the formatting area.
 */
namespace External.Rendering
{
  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Diagnostics;
  using System.Globalization;
  using System.Linq;

  using RalsaLin;
  using RalsaLin.Characters;
  using RalsaLin.Drawing;
  using External.Rendering.Hyphenation;
  using External.Rendering.DocumentObjectModel;
  using External.Rendering.DocumentObjectModel.Fields;
  using External.Rendering.DocumentObjectModel.Shapes;
  using External.Rendering.DocumentObjectModel.Tables;
  using External.Rendering.Shapes;
  using FormattedText = External.Rendering.DocumentObjectModel.FormattedText;

  /// <summary>
  /// Represents the renderer for a paragraph.
  /// </summary>
  internal sealed class ParagraphRenderer : Renderer<Paragraph, ParagraphRenderInfo, ParagraphFormatInfo>
  {
    /// <summary>
    /// Default ascent used for lines with exact line spacing.
    /// </summary>
    public const double DefaultAscent = 0.78d;

    // A small width taken off comparisons and justified gaps so that
    // rounding never pushes a line past the available width.
    private double Tolerance => 0.001;

    /// <summary>
    /// Gets or sets the current formatting word leaf
    /// </summary>
    private ParagraphElementLeaf currentWordLeaf
    {
      // Reads the backing field directly; the reset below runs only when a new value is assigned.
      get { return this.cwl; }
      // Assigning any value, including null, starts a new word. The per-word width, line width and
      // blank counters drop to zero, and isFormattingFirstWordInLine copies whether the line has
      // no formatted element yet. FormatAsWord later checks that flag before it breaks an
      // over-long text leaf.
      set
      {
        this.cwl = value;
        this.currentWordWidth = 0;
        this.currentWordLineWidth = 0;
        this.currentWordBlankCount = 0;
        this.isFormattingFirstWordInLine = this.isFormattingFirstElementInLine;
      }
    }
    /// <summary>
    /// Backing field for currentWordLeaf; it is only touched through the property, so the counter
    /// reset always runs.
    /// </summary>
    private ParagraphElementLeaf cwl;

    #region Overrides of RendererBase

    /// <summary>
    /// Layout hints used before any formatting has happened. PageBreakBefore maps to BlockBreakType
    /// value 1, or 0 when it is off. FinishLayoutInfo later rewrites these values for each
    /// formatted part.
    /// </summary>
    public override LayoutInfo InitialLayoutInfo
    {
      get
      {
        return new LayoutInfo
        {
          PageColumnBreak = (BlockBreakType)(this.DocumentElement.Format.PageBreakBefore ? 1 : 0),
          MarginTop = this.DocumentElement.SpaceBefore,
          BorderSpaceTop = this.DocumentElement.BorderSpaceBefore,
          MarginBottom = this.DocumentElement.SpaceAfter,
          BorderSpaceBottom = this.DocumentElement.BorderSpaceAfter,
          KeepTogether = this.DocumentElement.Format.KeepTogether,
          KeepWithNext = this.DocumentElement.Format.KeepWithNext
        };
      }
    }

    /// <summary>
    /// Stores the floating drawings container and whether the paragraph sits directly in a Section
    /// or HeaderFooter. It then creates fresh render info and copies widow control and auto-hyphen
    /// suppression into the format info, where FinishLayoutInfo and the hyphenator read them.
    /// </summary>
    protected override void InitializeFormatter(IFloatingDrawingsContainer floatingDrawingsContainer)
    {
      this.floatingDrawingsContainer = floatingDrawingsContainer;
      var ancestorContainer = this.DocumentElement.ParentCollection.Container;
      this.isPageLevel = ancestorContainer is Section ||
        ancestorContainer is HeaderFooter;

      this.RenderInfo = new ParagraphRenderInfo(this.DocumentElement);
      this.RenderInfo.FormatInfo.widowControl = this.DocumentElement.Format.WidowControl;
      this.RenderInfo.FormatInfo.suppressAutoHyphens = this.DocumentElement.Format.SuppressAutoHyphens;
    }

    /// <summary>
    /// Repeats the page-level check for the rendering pass and reads line-numbering settings. Only
    /// a paragraph placed directly in a Section can receive them; a HeaderFooter paragraph is page
    /// level but never gets line numbers.
    /// </summary>
    protected override void InitializeRenderer(IFloatingDrawingsContainer floatingDrawingsContainer,
      IFloatingDrawingsContainer rootFloatingDrawingsContainer)
    {
      this.floatingDrawingsContainer = floatingDrawingsContainer;
      var ancestorContainer = this.DocumentElement.ParentCollection.Container;
      this.isPageLevel = ancestorContainer is Section ||
        ancestorContainer is HeaderFooter;

      if (this.isPageLevel)
      {
        var section = ancestorContainer as Section;
        if (section != null)
        {
          var pageSetup = section.PageSetup;
          // Numbering is switched on by any restart setting other than None; the remaining
          // settings control the position and frequency of the numbers in RenderLineNumber.
          this.addLineNumbers = pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.None;
          this.isLineNumberRightToLeft = pageSetup.RightToLeft;
          this.lineNumberDistanceFromText = pageSetup.LineNumberDistanceFromText;
          this.lineNumberCountBy = pageSetup.LineNumberCountBy;
        }
      }
    }

    /// <summary>
    /// Draws one formatted part of the paragraph: bookmark, shading, borders, then every stored
    /// line from top to bottom.
    /// </summary>
    public override void Render(DrawingContext drawingContext)
    {
      this.currentPage = drawingContext.PageNumber;

      // Must run first, because it switches the phase to Rendering. StartXPosition,
      // CurrentWordDistance, LeafSpacing and IgnoreHorizontalGrowth all change behaviour in that
      // phase, and the starting Y position is set here too.
      this.InitRendering();

      var outlineLevel = (int)this.DocumentElement.Format.OutlineLevel;
      // Only paragraphs with outline level 1 or deeper become outline bookmarks, and only when the
      // drawing context asks for heading bookmarks.
      if (outlineLevel >= 1 && drawingContext.CreateBookmarksUsingHeadings)
      {
        drawingContext.AddBookmark(outlineLevel, this.GetOutlineTitle());
      }

      // Shading and borders are drawn before any line, so the text ends up painted on top of them.
      this.RenderShading(drawingContext);
      this.RenderBorders(drawingContext);

      var formatInfo = this.RenderInfo.FormatInfo;
      for (int i = 0; i < formatInfo.LineCount; i++)
      {
        var lineInfo = formatInfo.GetLineInfo(i);
        // Set before RenderLine because LeafSpacing, ShouldJustifyLine and BottomBorderOffset read
        // it while the line is drawn.
        this.isLastLine = i == formatInfo.LineCount - 1;
        // Justified gap widths measure from lastTabPosition when it is above zero, so the value
        // must not carry over from the previous line.
        this.lastTabPosition = 0;

        // Lines flagged during formatting, because they hold tabs in a justified paragraph or
        // numeric fields, get their widths and tab offsets rebuilt with render-time geometry.
        if (lineInfo.reMeasureLine)
          lineInfo = this.ReMeasureLine(lineInfo);

        this.RenderLine(drawingContext, lineInfo);
      }

      this.DocumentRenderer.ProgressTracker?.TasksCompleted(26);
    }

    /// <summary>
    /// Tells the field whether the renderer is in its rendering phase, together with FieldInfos and
    /// the formatted document. Formatting, measuring and rendering all go through this call, so the
    /// widths used for a field always come from the value returned for the current phase.
    /// </summary>
    internal string GetFieldValue(NumericFieldBase field)
    {
      return field.GetValue(this.phase == Phase.Rendering, this.FieldInfos, this.DocumentRenderer.FormattedDocument);
    }

    /// <summary>
    /// Builds a plain-text bookmark title from the list item leaves and then the paragraph leaves.
    /// Text and numeric field values are appended, and any other leaf kind adds nothing. A run of
    /// blanks, tabs and line breaks collapses into one space, and leading separators are dropped
    /// because ignoreBlank starts as true.
    /// </summary>
    private string GetOutlineTitle()
    {
      var title = "";
      var ignoreBlank = true;

      void AppendToTitle(ParagraphElements elements)
      {
        for (var cur = elements.GetFirstLeaf(); cur != null; cur = cur.GetNextLeaf())
        {
          // A separator only emits a space after real content has been appended, and it sets
          // ignoreBlank again, so "a  \tb" produces "a b".
          if (!ignoreBlank && (this.IsBlank(cur) || IsTab(cur) || IsLineBreak(cur)))
          {
            title += " ";
            ignoreBlank = true;
          }
          else if (cur is Text text)
          {
            title += text.Content;
            ignoreBlank = false;
          }
          else if (cur is NumericFieldBase numericField)
          {
            title += this.GetFieldValue(numericField);
            ignoreBlank = false;
          }

          // Checked after every leaf, so the title never ends longer than 254 characters. For
          // example, a 260-character title is cut to its first 251 characters plus "...", which
          // gives 254.
          if (title.Length > 254)
          {
            title = title.Remove(251) + "...";
            // Only leaves the local function. If the list item text was cut, the paragraph pass
            // still runs and cuts again as soon as the limit is passed.
            return;
          }
        }
      }

      if (this.DocumentElement.ListItem != null)
        AppendToTitle(this.DocumentElement.ListItem.Elements);

      AppendToTitle(this.DocumentElement.Elements);

      return title;
    }

    /// <summary>
    /// Works out how far a tab character moves the cursor. A found stop triggers a probe of the
    /// text after the tab to compute the landing x position, and the jump is recorded as a
    /// TabOffset that RenderTab uses in the same order. If there is no stop, or the text does not
    /// fit, the result asks for a new line or a new area when text wraps.
    /// </summary>
    private FormatResult FormatTab(Character tab)
    {
      // In a justified paragraph, tab widths depend on render-time geometry, so the line is
      // rebuilt by ReMeasureLine before it is drawn.
      if (this.DocumentElement.Format.Alignment == ParagraphAlignment.Justify)
        this.reMeasureLine = true;

      // GetNextTabStop returns true only when the default tab distance is zero and no custom stop
      // lies ahead. The tab is then marked Skip so rendering gives it no width.
      if (this.GetNextTabStop(out var outTabStop))
      {
        tab.Skip = true;
        return FormatResult.Continue;
      }

      // No stop remains before the right edge. With wrapping, the tab moves to a new line, or to a
      // new area when even the current line height no longer fits.
      if (this.WrapText && !outTabStop.HasValue)
      {
        double tabHeight = this.CalcCurrentVerticalInfo(false).Height + this.BottomBorderOffset;
        if (this.GetFormattingAreaFittingRect(tabHeight) == null)
          return FormatResult.NewArea;

        return FormatResult.NewLine;
      }

      if (outTabStop.HasValue)
      {
        var tabStop = outTabStop.Value;
        var notFitting = false;
        // Despite its name this holds the x position before the tab, so subtracting it from the
        // new x gives the tab's advance.
        var oldWordsWidth = this.currentXPosition;
        this.currentXPosition = tabStop.Alignment == TabAlignment.Decimal 
          ? this.ProbeAfterDecimalAlignedTab(tabStop.Position, out notFitting) 
          : this.ProbeAfterTab(tabStop.Position, tabStop.Alignment, out notFitting);

        // The probed segment after the tab could not be placed, so with wrapping the tab starts a
        // new line instead of jumping.
        if (notFitting && this.WrapText)
        {
          double tabHeight = this.CalcCurrentVerticalInfo(false).Height + this.BottomBorderOffset;
          if (this.GetFormattingAreaFittingRect(tabHeight) == null)
            return FormatResult.NewArea;

          return FormatResult.NewLine;
        }

        // In a justified line being re-measured, anything before the last tab adds no width. The
        // justified gaps are then computed only from content after that tab, matching
        // CurrentWordDistance, which measures from lastTabPosition.
        if (!this.IgnoreHorizontalGrowth)
          this.currentLineWidth += this.currentXPosition - oldWordsWidth;

        // One offset is recorded per tab that actually advances. RenderTab reads them back in this
        // order through NextTabOffset.
        this.tabOffsets.Add(new TabOffset(tabStop.Leader, this.currentXPosition - oldWordsWidth));

        // Remembers the latest tab of the line. StoreLineInformation saves it so the render pass
        // knows where justification may start.
        if (this.currentLeaf != null)
          this.lastTab = (Character)this.currentLeaf;
        
        return FormatResult.Continue;
      }

      // Reached when no stop was found and text does not wrap; the tab then adds no width.
      return FormatResult.Continue;
    }

    private static bool IsLineBreak(ParagraphElementLeaf leaf)
    {
      return leaf is Character letter && letter.SymbolName == SymbolName.LineBreak;
    }

    /// <summary>
    /// Only a Text leaf whose whole content is one space counts as a blank; longer runs of spaces
    /// are formatted as words.
    /// </summary>
    private bool IsBlank(ParagraphElementLeaf leaf)
    {
      return leaf is Text symbol && this.IsBlank(symbol);
    }

    /// <summary>
    /// The exact single-space comparison also decides which leaves FormatText, RenderText and
    /// MeasureText treat as justifiable gaps.
    /// </summary>
    internal bool IsBlank(Text text)
    {
      return text.Content == " ";
    }

    private static bool IsTab(ParagraphElementLeaf leaf)
    {
      return (leaf is Character character && character.SymbolName == SymbolName.Tab) ||
             leaf is AlignmentTab;
    }

    /// <summary>
    /// U+00AD, the soft hyphen: it has no width unless a line breaks at it.
    /// </summary>
    private static bool IsSoftHyphen(Text text)
    {
      return text.Content == "\u00AD";
    }

    /// <summary>
    /// Measured and rendered as an ASCII "-" by MeasureText, FormatText and RenderText, but never
    /// split at by wrapping, since it is not a soft hyphen.
    /// </summary>
    private static bool IsNonBreakingHyphen(Text text)
    {
      return text.Content == "‑";
    }

    /// <summary>
    /// Finds where text after a left, right or centre tab stop should start. The cursor state is
    /// saved, the parameterless ProbeAfterTab formats the segment up to the next tab or line break
    /// so currentLineWidth holds its width, and the state is restored. For example, with area X 50,
    /// stop 200, current x 100 and a 30-wide segment, a right tab returns 250 - 30 = 220.
    /// </summary>
    private double ProbeAfterTab(double tabStopPosition, TabAlignment tabAlignment, out bool notFitting)
    {
      this.SaveBeforeProbing(out ParagraphElementLeaf leaf, out ParagraphElementLeaf wordLeaf, out int blankCount, out int wordBlankCount, out double wordWidth, out double wordsWidth, out double xPosition, out double wordLineWidth, out double lineWidth, out double blankWidth, out double singleBlankWidth, out bool isLastBlankAtEnd);
      // Keeps IgnoreHorizontalGrowth false during the probe, so the segment width is measured even
      // inside a justified re-measure.
      this.isProbingAfterTab = true;
      // Defaults to the current x, so a segment that does not reach the stop gets a zero-width
      // tab.
      var xPos = xPosition;
      switch (tabAlignment)
      {
        case TabAlignment.Left:
          {
            // The probe runs with the cursor already at the stop, so the fitting checks see the
            // real position of the segment.
            this.currentXPosition = this.formattingArea.X + tabStopPosition;
            notFitting = this.ProbeAfterTab();
            if (!notFitting)
              xPos = this.formattingArea.X + tabStopPosition;
            break;
          }

        case TabAlignment.Right:
          {
            notFitting = this.ProbeAfterTab();
            // Right alignment only applies when the segment, started at the current x, would end
            // at or before the stop; otherwise the segment stays where it is.
            if (!notFitting && xPosition + this.currentLineWidth <= this.formattingArea.X + tabStopPosition)
              xPos = this.formattingArea.X + tabStopPosition - this.currentLineWidth;
            break;
          }

        case TabAlignment.Center:
          {
            notFitting = this.ProbeAfterTab();
            // Centring applies when the first half of the segment fits before the stop.
            if (!notFitting && xPosition + this.currentLineWidth / 2 <=
                this.formattingArea.X + tabStopPosition) {

              var drawRect = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height);
              // Clamps a centred segment so its right half never runs past the right indent; it is
              // then right-aligned to that edge instead.
              if (this.formattingArea.X + tabStopPosition + this.currentLineWidth / 2 > drawRect.X + drawRect.Width - this.RightIndent)
                xPos = drawRect.X + drawRect.Width - this.RightIndent - this.currentLineWidth;
              else
                xPos = this.formattingArea.X + tabStopPosition - this.currentLineWidth / 2;
            }

            break;
          }

        default:
          // Decimal tabs are handled by ProbeAfterDecimalAlignedTab, so any other alignment
          // reaching here is rejected.
          throw new InvalidOperationException();
      }

      this.RestoreAfterProbing(leaf, wordLeaf, blankCount, wordBlankCount, wordWidth, wordsWidth, xPosition, wordLineWidth, lineWidth, blankWidth, singleBlankWidth, isLastBlankAtEnd);
      this.isProbingAfterTab = false;
      
      return xPos;
    }

    /// <summary>
    /// Places the text after a decimal tab so that the last decimal separator in the next
    /// plain-text leaf sits on the stop. The separator is the document's DecimalSeparator, or the
    /// current culture's when that is null. Leaves without a separator, or with it at index 0, fall
    /// back to right alignment.
    /// </summary>
    private double ProbeAfterDecimalAlignedTab(double tabStopPosition, out bool notFitting)
    {
      notFitting = false;
      var leaf = this.currentLeaf;
      // Steps past the tab itself; an AlignmentTab counts as a tab here too.
      if (IsTab(this.currentLeaf))
      {
        this.currentLeaf = this.currentLeaf.GetNextLeaf();
      }

      // Nothing follows the tab, so the result is the current x plus the stop position, and the
      // leaf is put back.
      if (this.currentLeaf == null)
      {
        this.currentLeaf = leaf;
        return this.currentXPosition + tabStopPosition;
      }

      // If the line cannot fit vertically at the current Y, the tab is reported as not fitting and
      // the cursor stays put.
      var currentVerticalInfo = this.CalcCurrentVerticalInfo(false);
      if (this.GetFormattingAreaFittingRect(currentVerticalInfo.Height) == null)
      {
        notFitting = true;
        this.currentLeaf = leaf;
        return this.currentXPosition;
      }

      if (this.IsPlainText(this.currentLeaf))
      {
        var text = (Text)this.currentLeaf;
        var contentPrefix = text.Content;
        // LastIndexOf aligns "1.234.5" at its last separator.
        var decimalSeparatorIndex = text.Content.LastIndexOf(this.DocumentElement.GetAncestor<Document>().DecimalSeparator 
               ?? CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator);
        if (decimalSeparatorIndex > 0)
        {
          contentPrefix = contentPrefix.Substring(0, decimalSeparatorIndex);
          var width = this.MeasureString(contentPrefix);
          var rightTabSpace = this.MeasureString(text.Content.Substring(decimalSeparatorIndex));
          // The part before the separator must end inside the area; the tolerance keeps an exact
          // fit from failing on rounding.
          notFitting = this.currentXPosition + width >= this.formattingArea.X + this.formattingArea.Width + this.Tolerance;
          this.currentLeaf = leaf;
          if (!notFitting)
            return Math.Max(this.formattingArea.X + tabStopPosition - width - Math.Max(tabStopPosition + rightTabSpace - this.formattingArea.Width, 0), this.currentXPosition);
          else
            return this.currentXPosition;
        }
      }

      this.currentLeaf = leaf;
      return this.ProbeAfterTab(tabStopPosition, TabAlignment.Right, out notFitting);
    }

    /// <summary>
    /// Copies the twelve cursor fields that look-ahead formatting changes. Callers pass the same
    /// out variables, named alike, to RestoreAfterProbing. isFormattingFirstWordInLine is not part
    /// of the snapshot; the currentWordLeaf setter recomputes it.
    /// </summary>
    private void SaveBeforeProbing(out ParagraphElementLeaf leaf, out ParagraphElementLeaf wordLeaf, out int blankCount, out int wordBlankCount, out double wordWidth, out double wordsWidth, out double xPosition, out double wordLineWidth, out double lineWidth, out double blankWidth, out double singleBlankWidth, out bool isLastBlankAtEnd)
    {
      leaf = this.currentLeaf;
      wordLeaf = this.currentWordLeaf;
      blankCount = this.currentBlankCount;
      wordBlankCount = this.currentWordBlankCount;
      wordWidth = this.currentWordWidth;
      xPosition = this.currentXPosition;
      wordLineWidth = this.currentWordLineWidth;
      lineWidth = this.currentLineWidth;
      wordsWidth = this.currentWordsWidth;
      blankWidth = this.savedBlankWidth;
      singleBlankWidth = this.lastBlankWidth;
      isLastBlankAtEnd = this.isCurrentLastBlankAtEnd;
    }

    /// <summary>
    /// Puts back a snapshot from SaveBeforeProbing. The word leaf is assigned before the word
    /// counters because its setter zeroes them, and reversing the order would lose the restored
    /// values.
    /// </summary>
    private void RestoreAfterProbing(ParagraphElementLeaf leaf, ParagraphElementLeaf wordLeaf, int blankCount, int wordBlankCount, double wordWidth, double wordsWidth, double xPosition, double wordLineWidth, double lineWidth, double blankWidth, double singleBlankWidth, bool isLastBlankAtEnd)
    {
      this.currentLeaf = leaf;
      this.currentWordLeaf = wordLeaf;
      this.currentBlankCount = blankCount;
      this.currentWordBlankCount = wordBlankCount;
      this.currentWordWidth = wordWidth;
      this.currentXPosition = xPosition;
      this.currentWordLineWidth = wordLineWidth;
      this.currentLineWidth = lineWidth;
      this.currentWordsWidth = wordsWidth;
      this.savedBlankWidth = blankWidth;
      this.lastBlankWidth = singleBlankWidth;
      this.isCurrentLastBlankAtEnd = isLastBlankAtEnd;
    }

    /// <summary>
    /// Formats leaves after the current tab up to the next tab, line break, paragraph end or a
    /// non-Continue/Ignore result, starting from zero line width and blank counters. Afterwards
    /// currentLineWidth is the segment width. The probe flag makes floating drawings answer
    /// Continue without being registered. Returns true only when the loop stopped early before any
    /// word-like or blank leaf had been placed.
    /// </summary>
    private bool ProbeAfterTab()
    {
      this.probe = true;
      this.currentLineWidth = 0;
      this.currentBlankCount = 0;
      this.savedBlankWidth = 0;

      if (this.currentLeaf != null) { 
        if (IsTab(this.currentLeaf))
          this.currentLeaf = this.currentLeaf.GetNextLeaf();
      }

      bool containsText = false;
      bool containsBlank = false;
      var oldIsFormattingFirstElementInLine = this.isFormattingFirstElementInLine;
      // Stops at the next tab or line break because the segment belongs to the current tab only.
      while (this.currentLeaf != null && !IsLineBreak(this.currentLeaf) && !IsTab(this.currentLeaf))
      {
        var result = this.currentLeaf.Format(this);
        // A result such as NewLine means the next leaf did not fit, so the segment ends before it.
        if (result != FormatResult.Continue && result != FormatResult.Ignore)
          break;

        containsText = containsText || this.IsWordLikeElement(this.currentLeaf);
        containsBlank = containsBlank || this.IsBlank(this.currentLeaf);
        this.currentLeaf = this.currentLeaf.GetNextLeaf();
        if (result == FormatResult.Continue)
          this.isFormattingFirstElementInLine = false;
      }

      // The first-element flag is restored so the probe does not change how the real pass treats
      // the leaves that follow.
      this.isFormattingFirstElementInLine = oldIsFormattingFirstElementInLine;
      this.probe = false;
      // Some text or a blank fitted, so at least part of the segment can follow the tab.
      if (containsText)
        return false;

      if (containsBlank)
        return false;

      // Reaching the paragraph end, a line break or another tab means the whole segment fitted.
      if (this.currentLeaf == null)
        return false;

      if (IsLineBreak(this.currentLeaf))
        return false;

      if (IsTab(this.currentLeaf))
        return false;

      // The very first element after the tab already failed, so the tab itself is reported as not
      // fitting.
      return true;
    }

    /// <summary>
    /// Finds the next tab stop to the right of the current x. The first custom stop past x is used,
    /// pulled back to the right edge if it lies beyond it. Then comes an automatic stop at a
    /// hanging indent, then multiples of the default distance past the last custom stop. For
    /// example, with default 36, area X 50 and x 120, 86 is passed and the stop at 72 is chosen
    /// because 122 &gt; 120.001.
    /// </summary>
    private bool GetNextTabStop(out TabStop? outTabStop)
    {
      var format = this.DocumentElement.Format;
      var tabStops = format.TabStops;

      TabStop? found = null;
      // Remembers the last custom stop already passed, so default stops only start after it.
      var previousPosition = 0d;
      foreach (var tabStop in tabStops)
      {
        if (tabStop.Position + this.formattingArea.X > this.currentXPosition + this.Tolerance)
        {
          // A custom stop beyond the right indent is replaced by one exactly at the right edge,
          // keeping its alignment and leader.
          found = tabStop.Position > this.formattingArea.Width - this.RightIndent + this.Tolerance ?
            new TabStop(this.formattingArea.Width - this.RightIndent,
              tabStop.Alignment, tabStop.Leader) : tabStop;
          break;
        }

        previousPosition = tabStop.Position;
      }

      // Negated, so a hanging indent, which has a negative FirstLineIndent, gives a positive
      // distance here.
      var firstLineIndent = - format.FirstLineIndent;
      var leftIndent = format.GetLeftIndent(this.FieldInfos.displayPageNr);
      if (this.CheckAutomaticTabStop(firstLineIndent, leftIndent, found) &&
          this.isFirstLine && this.currentXPosition - this.StartXPosition + this.Tolerance < firstLineIndent)
      {
        outTabStop = new TabStop(leftIndent + firstLineIndent - (this.tabOffsets.Count == 0 ? format.FirstTabClearPosition : 0));
        return false;
      }

      if (found.HasValue)
      {
        outTabStop = found;
        return false;
      }

      var document = this.DocumentElement.GetAncestor<Document>();
      // Without a document default, a fixed fallback distance is used.
      var defaultTabStop = document.HasDefaultTabStop ? document.DefaultTabStop : 35.43307086614173;
      var pos = defaultTabStop;

      while (pos <= this.formattingArea.Width - this.RightIndent)
      {
        // The first default multiple that lies past the last custom stop and right of the current
        // x.
        if (pos > previousPosition && pos + this.formattingArea.X > this.currentXPosition + this.Tolerance)
        {
          outTabStop = new TabStop(pos);
          return false;
        }

        // A zero default would never advance pos, so this is the only case that reports the tab as
        // skipped.
        if (defaultTabStop == 0)
        {
          outTabStop = null;
          return true;
        }

        pos += defaultTabStop;
      }

      // No stop remains before the right edge.
      outTabStop = null;
      return false;
    }

    /// <summary>
    /// An automatic stop at the hanging indent is used only outside list item formatting, only when
    /// the hanging distance is positive, and only when no custom stop exists or the first one lies
    /// beyond leftIndent + hanging distance.
    /// </summary>
    private bool CheckAutomaticTabStop(double firstLineIndent, double leftIndent, TabStop? customTabStop)
    {
      if (!this.isHandlingList)
      {
        if (firstLineIndent > 0)
        {
          if (!customTabStop.HasValue || customTabStop.Value.Position > firstLineIndent + leftIndent)
            return true;
        }
      }

      return false;
    }

    /// <summary>
    /// Page info for the page being formatted or rendered, which holds the footnotes and text
    /// column data.
    /// </summary>
    private PageInfo CurrentPageInfo => this.DocumentRenderer.FormattedDocument.GetPageInfo(this.currentPage);

    /// <summary>
    /// Gets the start x position of the paragraph, based on alignment, indents and list item width for the first line.
    /// </summary>
    private double StartXPosition
    {
      // In the formatting phase, x starts at the fitting rect's left edge plus LeftIndent,
      // whatever the alignment; widths are measured from the left. In the rendering phase,
      // alignment and direction decide the start, using the content area narrowed at the current Y
      // when a fitting rect exists.
      get
      {
        // FormatPhase
        if (this.phase == Phase.Formatting) 
        {
          return this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height).X + this.LeftIndent;
        }

        // RenderPhase
        var contentArea = this.RenderInfo.LayoutInfo.ContentArea;
        var contentAreaFittingRect = contentArea.GetFittingRect(this.currentYPosition, this.currentVerticalInfo.Height);
        if (contentAreaFittingRect != null)
        {
          contentArea = contentAreaFittingRect;
        }

        if (this.DocumentElement.Format.RightToLeft)
        {
          return this.CalculateStartPositionForRightToLeftLine(contentArea);
        }

        return this.CalculateStartPositionForLeftToRightLine(contentArea);
      }
    }

    /// <summary>
    /// Start x for a left-to-right line. On the first line, a left-aligned list item adds its full
    /// width and a centred one adds half, so the marker counts as part of the line. For example,
    /// centring a 100-wide line in X 0, width 400, left indent 20 gives 0 + (400 + 20 - 0 - 100) /
    /// 2 = 160.
    /// </summary>
    private double CalculateStartPositionForLeftToRightLine(Area contentArea)
    {
      var contentAreaX = contentArea.X;
      var lineWidth = this.currentLineWidth;
      if (this.isFirstLine)
      {
        var listItem = this.DocumentElement.ListItem;
        if (listItem != null)
        {
          var listItemWidth = this.RenderInfo.FormatInfo.ListItemWidth;
          switch (listItem.Alignment)
          {
            case ParagraphAlignment.Left:
              lineWidth += listItemWidth;
              break;

            case ParagraphAlignment.Center:
              lineWidth += listItemWidth / 2;
              break;
          }
        }
      }

      switch (DocumentElement.Format.Alignment)
      {
        case ParagraphAlignment.Left:
        case ParagraphAlignment.Justify:
          return contentAreaX + LeftIndent;

        case ParagraphAlignment.Right:
          // The max rect is the content area narrowed by floating drawings; the stored line width
          // decides how the container narrows it.
          var rightMaxRect = GetMaxRect(contentArea, currentLineWidth);
          lineWidth += RightIndent;
          // Right-aligns when the line plus right indent fits in the max rect, keeping a tolerance
          // gap; otherwise the line starts at the content area's left edge.
          return rightMaxRect.Width > lineWidth ? rightMaxRect.Right - lineWidth - Tolerance : contentAreaX;

        case ParagraphAlignment.Center:
          var centerMaxRect = GetMaxRect(contentArea, currentLineWidth);
          // A line that, together with its indents, fills the whole width starts at the left
          // indent instead of being centred.
          return LeftIndent + lineWidth + RightIndent >= centerMaxRect.Width ?
           contentAreaX + LeftIndent :
           centerMaxRect.X + (centerMaxRect.Width + LeftIndent - RightIndent - lineWidth) / 2;

        default:
          // Alignments other than left, right, centre and justify are not supported.
          throw new InvalidOperationException();
      }
    }

    /// <summary>
    /// Start x for a right-to-left line. The result is a right edge, because RTL rendering
    /// subtracts each width from x as it draws. Indents are mirrored: left indent is taken from the
    /// right edge and right indent is added on the left.
    /// </summary>
    private double CalculateStartPositionForRightToLeftLine(Area contentArea)
    {
      var oldStartXPosition = contentArea.X;
      var lineWidth = this.currentLineWidth;
      if (this.isFirstLine)
      {
        var listItem = this.DocumentElement.ListItem;
        if (listItem != null)
        {
          var listItemWidth = this.RenderInfo.FormatInfo.ListItemWidth;
          switch (listItem.Alignment)
          {
            case ParagraphAlignment.Left:
              lineWidth += listItemWidth;
              break;

            case ParagraphAlignment.Center:
              lineWidth += listItemWidth / 2;
              break;
          }
        }
      }

      switch (DocumentElement.Format.Alignment)
      {
        case ParagraphAlignment.Left:
          // A left-aligned RTL line whose max rect is not narrowed by floats ends right indent
          // plus the line width from the left edge; otherwise it starts at the right edge minus
          // the left indent.
          return GetMaxRect(contentArea, currentLineWidth).Width == contentArea.Width ? oldStartXPosition + RightIndent + lineWidth : contentArea.X + contentArea.Width - LeftIndent;

        case ParagraphAlignment.Right:
        case ParagraphAlignment.Justify:
          // Right-aligned and justified RTL lines start at the right edge, or further right when
          // the line is wider than the area.
          return contentArea.X + Math.Max(contentArea.Width, lineWidth) - LeftIndent;

        case ParagraphAlignment.Center:
          var maxRect = GetMaxRect(contentArea, currentLineWidth);
          // When floats narrow the area, centring is abandoned and the line starts at the right
          // edge minus the left indent.
          return maxRect.Width != contentArea.Width ? 
            contentArea.X + contentArea.Width - LeftIndent : 
            maxRect.X + (maxRect.Width + RightIndent - LeftIndent - lineWidth) / 2 + lineWidth;

        default:
          throw new InvalidOperationException();
      }
    }

    /// <summary>
    /// Without a container, the full content area is returned; otherwise the container works out
    /// the widest rect available for content of that width.
    /// </summary>
    private Rect GetMaxRect(Area contentArea, double actualContentWidth)
    {
      var rect = new Rect(contentArea.X, contentArea.Y, contentArea.Width, contentArea.Height);
      return this.floatingDrawingsContainer == null ?
        rect :
        this.floatingDrawingsContainer.GetMaxRect(ref rect, actualContentWidth);
    }

    private void RenderLineNumber(DrawingContext drawingContext)
    {
      if (this.addLineNumbers && !this.DocumentElement.Format.SuppressLineNumbers)
      {
        if (drawingContext.LineNumber % this.lineNumberCountBy == 0)
        {
          var lineText = drawingContext.LineNumber.ToString(CultureInfo.InvariantCulture);
          var font = this.DocumentRenderer.DefaultWin32Font;
          // A distance of zero is replaced by 20.
          var distanceFromText = this.lineNumberDistanceFromText == 0 ? 20 : this.lineNumberDistanceFromText;
          var lineNumberXPos = !this.isLineNumberRightToLeft ?
            this.RenderInfo.LayoutInfo.ContentArea.X - distanceFromText - this.DocumentRenderer.MeasuringContext.MeasureString(lineText, font).Width :
            this.RenderInfo.LayoutInfo.ContentArea.X + this.RenderInfo.LayoutInfo.ContentArea.Width + distanceFromText;
              
          drawingContext.DrawString(
              lineText,
              this.DocumentRenderer.DefaultWin32Font,
              this.DocumentRenderer.Document.DefaultFont.Color,
              new Rect(lineNumberXPos, this.CurrentBaselinePosition, 0, 0),
              RalsaLin.Drawing.Legacy.StringFormat.Default);
        }
        // Incremented whether or not the number was drawn, so counting continues across lines and
        // paragraphs.
        drawingContext.LineNumber++;
      }
    }

    /// <summary>
    /// Draws one stored line. The clip is set, the cursor fields are loaded from the LineInfo, line
    /// number and first-line list item are drawn, then content in LTR or bidi order, and finally Y
    /// advances by the line height.
    /// </summary>
    private void RenderLine(DrawingContext drawingContext, LineInfo lineInfo)
    {
      var clipLine = true;
      // With normal spacing, only lines whose baseline lies below their own height are clipped;
      // exact or reduced spacing clips every line.
      if (!this.clipLines)
        clipLine = lineInfo.vertical.Baseline > lineInfo.vertical.Height;

      if (clipLine)
      {
        drawingContext.Push();
        drawingContext.IntersectClip(new Rect(Math.Min(this.StartXPosition, this.RenderInfo.LayoutInfo.ContentArea.X),
          this.currentYPosition, this.RenderInfo.LayoutInfo.ContentArea.Width, lineInfo.vertical.Height));
      }

      // Height and widths must be loaded before StartXPosition below, which reads
      // currentVerticalInfo and currentLineWidth.
      this.currentVerticalInfo = lineInfo.vertical;
      this.currentLeaf = lineInfo.startLeaf;
      this.startLeaf = lineInfo.startLeaf;
      this.endLeaf = lineInfo.endLeaf;
      this.currentBlankCount = lineInfo.blankCount;
      // Also sets currentFontScale, which MeasureString and the font adjustment use for every
      // element on this line.
      this.currentLineWidth = this.AdjustShrinkToFitLineWidth(lineInfo.lineWidth, out this.currentFontScale);
      this.currentWordsWidth = lineInfo.wordsWidth;
      this.currentXPosition = this.StartXPosition;
      this.tabOffsets = lineInfo.tabOffsets;
      // A line without a tab counts as already past its last tab, so justification applies from
      // its first blank.
      this.lastTabPassed = lineInfo.lastTab == null;
      this.lastTab = lineInfo.lastTab;
      this.isFirstBlankFromPreviousEnd = lineInfo.isFirstBlankFromPreviousEnd;
      // Tab offsets are consumed from the start of this line's list.
      this.tabIdx = 0;

      this.RenderLineNumber(drawingContext);

      // Only the paragraph's first line carries the list marker.
      if (this.isFirstLine)
        this.RenderListItem(drawingContext);
      
      // A right-to-left paragraph or any RTL text needs the bidi grouping path; plain LTR
      // paragraphs draw leaves in order.
      if (this.DocumentElement.Format.RightToLeft || this.DocumentElement.ContainsRtlText)
        this.RenderLineContentAsBidiText(drawingContext, lineInfo);
      else
        this.RenderLineContentAsLtrText(drawingContext, lineInfo);

      this.currentYPosition += lineInfo.vertical.Height;

      // Cleared after the first drawn line, so LeftIndent and list handling switch to later-line
      // rules.
      this.isFirstLine = false;

      // Matches the Push above; both depend on the same clipLine value.
      if (clipLine)
        drawingContext.Pop();
    }

    /// <summary>
    /// Renders leaves from the line's start through its end leaf inclusive. A line stored with a
    /// null start leaf renders nothing.
    /// </summary>
    private void RenderLineContentAsLtrText(DrawingContext drawingContext, LineInfo lineInfo)
    {
      while (this.currentLeaf != null)
      {
        // Captured before rendering, because the leaf is advanced before the loop checks whether
        // to stop.
        var breakAfter = this.currentLeaf == lineInfo.endLeaf;
        // From here on, blanks may be justified, since CurrentWordDistance requires lastTabPassed.
        if (this.currentLeaf == lineInfo.lastTab)
          this.lastTabPassed = true;
        
        this.currentLeaf.Render(this, drawingContext);

        this.currentLeaf = this.currentLeaf.GetNextLeaf();
        if (breakAfter)
          break;
      }
    }

    /// <summary>
    /// Renders bidi groups in visual order. In an RTL paragraph x moves left, so an LTR group is
    /// drawn by jumping left by its width, drawing rightwards, then jumping left again to its left
    /// edge. For example, at x 300 a 50-wide LTR group moves to 250, draws back to 300, then ends
    /// at 250. LTR paragraphs mirror this for RTL groups.
    /// </summary>
    private void RenderLineContentAsBidiText(DrawingContext drawingContext, LineInfo lineInfo)
    {
      var bidiGroups = this.CreateBidiRenderingGroups(lineInfo);
      foreach (var bidiGroup in bidiGroups)
      {
        if (this.DocumentElement.Format.RightToLeft)
        {
          if (bidiGroup.RightToLeft)
          {
            this.isRenderingRightToLeft = true;
            this.RenderMultipleElements(drawingContext, lineInfo, bidiGroup.ElementCount);
          }
          else
          {
            // Open underlines and hyperlinks store a start x for one direction, so they are closed
            // before the direction flips.
            this.PreDirectionSwitch(drawingContext);
            this.isRenderingRightToLeft = false;
            this.currentXPosition -= bidiGroup.Width;
            this.RenderMultipleElements(drawingContext, lineInfo, bidiGroup.ElementCount);
            this.PreDirectionSwitch(drawingContext);
            this.currentXPosition -= bidiGroup.Width;
          }
        }
        else
        {
          if (bidiGroup.RightToLeft)
          {
            PreDirectionSwitch(drawingContext);
            this.isRenderingRightToLeft = true;
            this.currentXPosition += bidiGroup.Width;
            this.RenderMultipleElements(drawingContext, lineInfo, bidiGroup.ElementCount);
            this.PreDirectionSwitch(drawingContext);
            this.currentXPosition += bidiGroup.Width;
          }
          else
          {
            this.isRenderingRightToLeft = false;
            this.RenderMultipleElements(drawingContext, lineInfo, bidiGroup.ElementCount);
          }
        }
      }
    }

    private void PreDirectionSwitch(DrawingContext drawingContext)
    {
      if (!this.currentUnderlinePen.IsEmpty)
        EndUnderline(drawingContext, this.currentXPosition);

      if (this.currentHyperlink != null)
      {
        EndHyperlink(drawingContext, this.currentXPosition, this.currentYPosition + this.currentVerticalInfo.Height);
        this.currentHyperlink = null;
      }
    }

    /// <summary>
    /// Renders exactly count leaves without checking the end leaf. The group counts come from the
    /// same leaves as the line, so together they cover it.
    /// </summary>
    private void RenderMultipleElements(DrawingContext drawingContext, LineInfo lineInfo, int count)
    {
      for (var i = 0; i < count; i++)
      {
        if (this.currentLeaf == lineInfo.lastTab)
          this.lastTabPassed = true;

        this.currentLeaf.Render(this, drawingContext);

        this.currentLeaf = this.currentLeaf.GetNextLeaf();
      }
    }

    /// <summary>
    /// Measures every leaf of the line with the current fonts and pairs it with its bidi class,
    /// then groups them. The cursor snapshot is restored afterwards, but endLeaf and formattingArea
    /// keep the values set here.
    /// </summary>
    private List<BidiGroup> CreateBidiRenderingGroups(LineInfo lineInfo)
    {
      // Save the status of the renderer
      ParagraphElementLeaf leaf, wordLeaf;
      int blankCount, wordBlankCount;
      double wordWidth, xPosition, wordLineWidth, lineWidth, wordsWidth, blankWidth, singleBlankWidth;
      bool isLastBlankAtEnd;

      this.SaveBeforeProbing(out leaf, out wordLeaf, out blankCount, out wordBlankCount, out wordWidth, out wordsWidth, out xPosition, out wordLineWidth, out lineWidth, out blankWidth, out singleBlankWidth, out isLastBlankAtEnd);

      this.currentLeaf = lineInfo.startLeaf;
      this.endLeaf = lineInfo.endLeaf;
      this.formattingArea = this.RenderInfo.LayoutInfo.ContentArea;

      // Probing with the existing font and measure the elements width
      var elements = new List<BidiElement>();
      while (this.currentLeaf != null)
      {
        // MeasureWidth calls back into MeasureText and the other Measure methods, so group widths
        // match what rendering will advance.
        elements.Add(new BidiElement(DetermineElementBidiClass(this.currentLeaf), this.currentLeaf.MeasureWidth(this), this.currentLeaf));
        this.currentLeaf = this.currentLeaf == lineInfo.endLeaf ? null : this.currentLeaf.GetNextLeaf();
      }

      this.RestoreAfterProbing(leaf, wordLeaf, blankCount, wordBlankCount, wordWidth, wordsWidth, xPosition, wordLineWidth, lineWidth, blankWidth, singleBlankWidth, isLastBlankAtEnd);

      // Return the result in rendering order groups
      return CreateBidiRenderingGroups(elements, this.DocumentElement.Format.RightToLeft);
    }

    /// <summary>
    /// Splits the measured leaves into runs of one direction. The first group takes the direction
    /// of the first strong element in the line, or the paragraph's when there is none. For example,
    /// in an LTR paragraph, [L, ON, AL, ON, L] gives groups LTR(L, ON), RTL(AL) and LTR(ON, L).
    /// </summary>
    private static List<BidiGroup> CreateBidiRenderingGroups(List<BidiElement> elements, bool paragraphRightToLeft)
    {
      // Create and run binding
      var result = new List<BidiGroup>();
      if (elements.Count == 0)
        return result;

      var bidiClass = FindTheClosestFittingBidiClass(elements, -1, true,
        BidiClass.LeftToRight, BidiClass.RightToLeft, BidiClass.ArabicLetter);
      // searchStart -1 with a rightward search scans the list from index 0.
      var current = new BidiGroup(bidiClass.HasValue ? bidiClass != BidiClass.LeftToRight : paragraphRightToLeft);
      result.Add(current);
      for (var i = 0; i < elements.Count; i++)
      {
        // Rule P1
        var element = elements[i];
        var bidiClass1 = element.BidiClass;
        // A strong element of the group's own direction simply extends it.
        if (current.RightToLeft && (bidiClass1 == BidiClass.ArabicLetter || bidiClass1 == BidiClass.RightToLeft) 
            || !current.RightToLeft && bidiClass1 == BidiClass.LeftToRight)
        {
          // Rule L2, R2
          current.Add(element);
          continue;
        }
        
        // A strong element of the other direction always opens a new group of its own direction.
        if (current.RightToLeft && bidiClass1 == BidiClass.LeftToRight
            || !current.RightToLeft && (bidiClass1 == BidiClass.ArabicLetter || bidiClass1 == BidiClass.RightToLeft))
        {
          // Rule L2, R2
          current = new BidiGroup(bidiClass1 == BidiClass.ArabicLetter || bidiClass1 == BidiClass.RightToLeft);
          current.Add(element);
          result.Add(current);
          continue;
        }
        
        // Rule W4
        if (bidiClass1 == BidiClass.EuropeanNumber || bidiClass1 == BidiClass.ArabicNumber)
        {
          if (!current.RightToLeft)
            current.Add(element);
          else
          {
            current = new BidiGroup(false);
            current.Add(element);
            result.Add(current);
          }
          continue;
        }

        // A separator between two numbers, as in "1,000", stays with the current group, so the
        // number is not split.
        if (bidiClass1 == BidiClass.CommonSeparator && i > 0)
        {
          if (elements[i - 1].BidiClass == BidiClass.EuropeanNumber ||
              elements[i - 1].BidiClass == BidiClass.ArabicNumber)
          {
            if (i + 1 < elements.Count)
            {
              if (elements[i + 1].BidiClass == BidiClass.EuropeanNumber ||
                  elements[i + 1].BidiClass == BidiClass.ArabicNumber)
              {
                current.Add(element);
                continue;
              }
            }
          }
        }

        // A terminator next to a European number is forced into an LTR group when the nearest
        // strong RTL letter on its left, or failing that on its right, is a RightToLeft element.
        // An ArabicLetter found first does not count.
        if (bidiClass1 == BidiClass.EuropeanTerminator)
        {
          if (i > 0 && elements[i - 1].BidiClass == BidiClass.EuropeanNumber ||
              i + 1 < elements.Count && elements[i + 1].BidiClass == BidiClass.EuropeanNumber)
          {
            bidiClass = FindTheClosestFittingBidiClass(elements, i, false,
              BidiClass.RightToLeft, BidiClass.ArabicLetter);
            // The assignment inside the condition runs only when the leftward search did not find
            // RightToLeft.
            if (bidiClass == BidiClass.RightToLeft ||
                (bidiClass = FindTheClosestFittingBidiClass(elements, i, true,
                  BidiClass.RightToLeft, BidiClass.ArabicLetter)) == BidiClass.RightToLeft)
            {
              if (current.RightToLeft)
              {
                current = new BidiGroup(false);
                current.Add(element);
                result.Add(current);
              }
              else
              {
                current.Add(element);
              }

              continue;
            }
          }
        }

        var character = element.Leaf as Character;
        // A tab always belongs to the paragraph's direction, so it opens a paragraph-direction
        // group when the current run differs.
        if (character != null && character.SymbolName == SymbolName.Tab)
        {
          if (paragraphRightToLeft && !current.RightToLeft || !paragraphRightToLeft && current.RightToLeft)
          {
            current = new BidiGroup(paragraphRightToLeft);
            current.Add(element);
            result.Add(current);
            continue;
          }
        }

        // Rule W1, N1
        var classToCheck = FindTheClosestFittingBidiClass(elements, i, true, 
          BidiClass.LeftToRight, BidiClass.ArabicLetter, BidiClass.RightToLeft);

        if (current.RightToLeft && (classToCheck == BidiClass.ArabicLetter || classToCheck == BidiClass.RightToLeft) 
          || !current.RightToLeft && (classToCheck == BidiClass.LeftToRight))
        {
          current.Add(element);
        }
        else if (current.RightToLeft == paragraphRightToLeft)
        {
          // Rule N0
          current.Add(element);
        }
        else
        {
          // Rule N0
          current = new BidiGroup(paragraphRightToLeft);
          current.Add(element);
          result.Add(current);
        }
      }

      return result;
    }

    /// <summary>
    /// Scans from searchStart, excluding it, to the right or left, and returns the first class that
    /// appears in searchedClasses, or null when none does.
    /// </summary>
    private static BidiClass? FindTheClosestFittingBidiClass(List<BidiElement> elements, int searchStart, bool searchRight, params BidiClass[] searchedClasses)
    {
      for (var j = searchRight ? searchStart + 1 : searchStart - 1; searchRight ? j < elements.Count : j >= 0; j = searchRight ? j + 1 : j - 1)
      {
        if (Array.IndexOf(searchedClasses, elements[j].BidiClass) > -1)
          return elements[j].BidiClass;
      }
      
      return null;
    }

    /// <summary>
    /// Only text carries a bidi class; drawings, fields, tabs and other leaves count as neutral.
    /// </summary>
    private static BidiClass DetermineElementBidiClass(ParagraphElementLeaf leaf)
    {
      if (leaf is Text text)
        return text.BidiClass;

      return BidiClass.OtherNeutral;
    }

    /// <summary>
    /// With shrink-to-fit, a line wider than the space between the indents at the current Y is
    /// squeezed to that space. For example, a 400-wide line with 300 available gives fontScale 0.75
    /// and width 300. Without shrink-to-fit, or with no fitting rect, the scale stays 1.
    /// </summary>
    private double AdjustShrinkToFitLineWidth(double currentLineWidth, out double fontScale)
    {
      fontScale = 1;
      var contentArea = this.RenderInfo.LayoutInfo.ContentArea;
      var rect = contentArea.GetFittingRect(this.currentYPosition, 0);
      if (this.ShrinkToFit && rect != null)
      {
        var newLineWidth = rect.Width - this.LeftIndent - this.RightIndent;
        if (currentLineWidth > newLineWidth)
        {
          fontScale = newLineWidth / currentLineWidth;
          return newLineWidth;
        }
      }

      return currentLineWidth;
    }

    /// <summary>
    /// Re-formats one stored line in the rendering phase against the content area, so tab offsets,
    /// widths and blank counts use render-time geometry. The result is a new LineInfo with the
    /// re-measure flag cleared and the original vertical info, last tab and blank flag kept. The
    /// cursor snapshot and isReMeasuringLine are restored before returning.
    /// </summary>
    private LineInfo ReMeasureLine(LineInfo lineInfo)
    {
      // Save the status of the renderer
      this.isReMeasuringLine = true;

      ParagraphElementLeaf leaf, wordLeaf;
      int blankCount, wordBlankCount;
      double wordWidth, xPosition, wordLineWidth, lineWidth, wordsWidth, blankWidth, singleBlankWidth;
      bool isLastBlankAtEnd;
      this.SaveBeforeProbing(out leaf, out wordLeaf, out blankCount, out wordBlankCount, out wordWidth, out wordsWidth, out xPosition, out wordLineWidth, out lineWidth, out blankWidth, out singleBlankWidth, out isLastBlankAtEnd);

      var lastTabPassedBackup = this.lastTabPassed;
      this.currentLeaf = lineInfo.startLeaf;
      this.endLeaf = lineInfo.endLeaf;
      this.formattingArea = this.RenderInfo.LayoutInfo.ContentArea;
      this.tabOffsets = new List<TabOffset>();
      this.currentLineWidth = 0;
      this.currentWordsWidth = 0;

      // When no rect fits at the current Y, the stored line is returned unchanged.
      var contentArea = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height);

      if (contentArea != null)
      {
        this.currentXPosition = contentArea.X + this.LeftIndent;
        bool retry;
        retry = true;

        // The first line must reproduce the list marker width before its content; if the marker
        // cannot be formatted, the stored line is kept.
        if (this.isFirstLine)
          retry = this.FormatListItem();

        if (retry)
        {
          while (retry && this.currentLeaf != null)
          {
            // Before the last tab, IgnoreHorizontalGrowth keeps widths from accumulating, so the
            // new widths only count content after that tab.
            if (this.currentLeaf == lineInfo.lastTab)
              this.lastTabPassed = true;

            this.currentLeaf.Format(this);
            
            // Formats through the stored end leaf inclusive; leaves advance here because the
            // carriage return handler does not advance in the rendering phase.
            retry = this.currentLeaf != null && this.currentLeaf != this.endLeaf;
            if (retry) {
              this.currentLeaf = this.currentLeaf.GetNextLeaf();
            }
          }

          lineInfo = new LineInfo(
            lineInfo.startLeaf,
            lineInfo.endLeaf,
            this.currentWordsWidth,
            this.currentLineWidth,
            this.currentBlankCount,
            lineInfo.vertical,
            this.tabOffsets,
            false,
            lineInfo.lastTab, 
            lineInfo.isFirstBlankFromPreviousEnd);
          // Re-measuring must not change the flag the actual render pass starts with.
          this.lastTabPassed = lastTabPassedBackup;
        }
      }

      this.RestoreAfterProbing(leaf, wordLeaf, blankCount, wordBlankCount, wordWidth, wordsWidth, xPosition, wordLineWidth, lineWidth, blankWidth, singleBlankWidth, isLastBlankAtEnd);
      this.isReMeasuringLine = false;

      return lineInfo;
    }

    /// <summary>
    /// Width used for each blank. In a justified, non-list line past its last tab and with at least
    /// one blank, the free width is spread evenly. For example, 400 available, 340 of words and 4
    /// blanks give (400 - 340) / 4 - 0.001 = 14.999 per blank. The result never falls below a
    /// normal space.
    /// </summary>
    private double CurrentWordDistance
    {
      get
      {
        if (this.phase == Phase.Rendering &&
            this.DocumentElement.Format.Alignment == ParagraphAlignment.Justify &&
            this.lastTabPassed && !this.isHandlingList &&
            this.currentBlankCount >= 1 &&
            this.ShouldJustifyLine())
        {
          var formattingArea = this.RenderInfo.LayoutInfo.ContentArea;
          var maxRectWidth = this.GetMaxRect(formattingArea, formattingArea.Width).Width;
          // After a tab, only the width right of the tab is shared among the blanks.
          if (this.lastTabPosition > 0)
            maxRectWidth -= this.lastTabPosition - formattingArea.X;
          else
          {
            maxRectWidth -= this.LeftIndent;
            // A list marker excluded from justification takes its width out of the first line's
            // space.
            if (this.isFirstLine && 
                (this.DocumentElement.ListItem?.ExcludeFromJustifyAlignment ?? false))
              maxRectWidth -= this.RenderInfo.FormatInfo.ListItemWidth;
          }

          maxRectWidth -= this.RightIndent;

          return Math.Max(this.MeasureString(" "), (maxRectWidth - this.currentWordsWidth) / this.currentBlankCount - this.Tolerance);
        }
        else
          return this.MeasureString(" ");
      }
    }

    /// <summary>
    /// Gets the space to add after leafs to fill the whole line width.
    /// </summary>
    private double LeafSpacing
    {
      // Spreads free width after each leaf for justified lines that have no blanks at all. It
      // returns 0 for any line with a blank, the paragraph's last line, list items and lines
      // before their last tab. For example, 5 leaves and 40 free width give 40 / 4 - 0.001 after
      // each leaf.
      get
      {
        if (this.phase != Phase.Rendering || this.currentBlankCount >= 1 ||
            this.DocumentElement.Format.Alignment != ParagraphAlignment.Justify ||
            !this.lastTabPassed || this.isHandlingList ||
            this.isLastLine || !this.ShouldJustifyLine())
        {
          return 0;
        }

        var startLeaf = this.startLeaf;
        var count = 1;
        // Counts leaves from the start through the end leaf inclusive.
        while (startLeaf != null && startLeaf != this.endLeaf)
        {
          count++;
          startLeaf = startLeaf.GetNextLeaf();
        }

        var formattingArea = this.RenderInfo.LayoutInfo.ContentArea;
        var maxRectWidth = this.GetMaxRect(formattingArea, formattingArea.Width).Width;
        if (this.lastTabPosition > 0)
          maxRectWidth -= this.lastTabPosition - formattingArea.X;
        else
        {
          maxRectWidth -= this.LeftIndent;
          if (this.isFirstLine && 
              (this.DocumentElement.ListItem?.ExcludeFromJustifyAlignment ?? false))
            maxRectWidth -= this.RenderInfo.FormatInfo.ListItemWidth;
        }

        maxRectWidth -= this.RightIndent;
        
        var totalSpace = maxRectWidth - this.currentWordsWidth;
        // The gap goes between leaves, so count - 1 gaps share the space; a single leaf gets none.
        return count > 1 ? Math.Max(0, totalSpace / (count - 1) - this.Tolerance) : 0;
      }
    }

    /// <summary>
    /// A line ended by a line break follows JustifyBreakedLine, and one ended by a carriage return
    /// follows JustifyLastLine. Any other line is justified unless it is the last line of the part
    /// that ends the paragraph and JustifyLastLine is off.
    /// </summary>
    private bool ShouldJustifyLine()
    {
      if (this.endLeaf is Character lastCharacter)
      {
        if (lastCharacter.SymbolName == SymbolName.LineBreak)
          return this.DocumentElement.Format.JustifyBreakedLine;

        if (lastCharacter.SymbolName == SymbolName.CarriageReturn)
          return this.DocumentElement.Format.JustifyLastLine;
      }

      return !this.isLastLine || !this.RenderInfo.FormatInfo.IsEnding || this.DocumentElement.Format.JustifyLastLine;
    }

    /// <summary>
    /// Draws an inline drawing at the cursor, sitting on the baseline, and advances by its width in
    /// the current direction. Floating drawings are drawn elsewhere, so they only close an open
    /// hyperlink when they end the line.
    /// </summary>
    internal void RenderDrawingObject(DrawingContext drawingContext, DrawingObject drawingObject)
    {
      if (drawingObject.IsFloating)
      {
        if (this.currentHyperlink != null && drawingObject == this.endLeaf)
          this.RealizeHyperlink(drawingContext, 0);

        return;
      }

      var formattedObj = this.CurrentInlineDrawing;
      var width = formattedObj.RenderBounds.Width;
      // If we are inside a paragraph in a frame, content inside the frame should not overlap.
      this.SkipFrames(width);
      if (this.isRenderingRightToLeft)
        formattedObj.RenderBoundsBottomLeft = new Point(this.currentXPosition - width, this.CurrentBaselinePosition);
      else
        formattedObj.RenderBoundsBottomLeft = new Point(this.currentXPosition, this.CurrentBaselinePosition);
      
      // Uses the formatted drawing cached by CurrentInlineDrawing during formatting, so its size
      // matches the width used for line breaking.
      formattedObj.Render(drawingContext, this.DocumentRenderer, this.FieldInfos);
      
      // List marker drawings get no underline or hyperlink.
      if (!this.isHandlingList)
      {
        this.RenderUnderline(drawingContext, width, true);
        this.RealizeHyperlink(drawingContext, width);
      }

      if (this.isRenderingRightToLeft)
      {
        this.currentXPosition -= width;
      }
      else
      {
        this.currentXPosition += width;
      }
    }

    /// <summary>
    /// Fields are drawn as plain words using the render-phase value.
    /// </summary>
    internal void RenderNumericField(DrawingContext drawingContext, NumericFieldBase numericField)
    {
      this.RenderWord(drawingContext, this.GetFieldValue(numericField));
    }

    /// <summary>
    /// A bookmark has no width, but calling underline and highlight with zero width still closes an
    /// underline that ends here.
    /// </summary>
    internal void RenderBookmarkField(DrawingContext drawingContext, BookmarkField bookmarkField)
    {
      this.RenderUnderline(drawingContext, 0, false);
      this.RenderHighlightColor(drawingContext, this.CurrentDomFont.HighlightColor, 0);

      if (drawingContext.CreateBookmarksUsingBookmarks)
      {
        // Bookmark fields always become level-1 entries.
        drawingContext.AddBookmark(1, bookmarkField.Name);
      }
    }

    internal void RenderAlignmentTab(DrawingContext drawingContext, AlignmentTab alignmentTab)
    {
      // Skip is set during formatting when the alignment tab was ignored; such a tab draws nothing
      // and consumes no tab offset.
      if (!alignmentTab.Skip)
        this.RenderTab(drawingContext);
    }

    /// <summary>
    /// Only line breaks, tabs and carriage returns reach here; any other symbol is rejected.
    /// </summary>
    internal void RenderCharacter(DrawingContext drawingContext, Character character)
    {
      switch (character.SymbolName)
      {
        case SymbolName.LineBreak:
          this.RenderLineBreak(drawingContext);
          break;

        case SymbolName.Tab:
          // A skipped tab consumes no TabOffset, matching formatting, where a skipped tab adds
          // none.
          if (!character.Skip)
           this.RenderTab(drawingContext);
          break;

        case SymbolName.CarriageReturn:
          this.RenderCarriageReturn(drawingContext);
          break;

        default:
          throw new InvalidOperationException();
      }
    }

    /// <summary>
    /// A line break has no width; it only closes open underline and hyperlink segments at the
    /// current x.
    /// </summary>
    private void RenderLineBreak(DrawingContext drawingContext)
    {
      this.RenderUnderline(drawingContext, 0, false);
      this.RealizeHyperlink(drawingContext, 0);
      this.RenderHighlightColor(drawingContext, this.CurrentDomFont.HighlightColor, 0);
    }

    /// <summary>
    /// Same closing behaviour as a line break, with zero width.
    /// </summary>
    private void RenderCarriageReturn(DrawingContext drawingContext)
    {
      this.RenderUnderline(drawingContext, 0, false);
      this.RealizeHyperlink(drawingContext, 0);
      this.RenderHighlightColor(drawingContext, this.CurrentDomFont.HighlightColor, 0);
    }

    /// <summary>
    /// Draws a tab by consuming the next recorded offset. It draws its leader and advances x in the
    /// current direction. The first tab after a list item that has a trailing tab gets only the
    /// leader and the advance, with no underline, hyperlink or highlight.
    /// </summary>
    private void RenderTab(DrawingContext drawingContext)
    {
      var firstLineWithTrailingTab = this.isFirstLine && this.tabIdx == 0 && this.DocumentElement.ListItem != null &&
          this.DocumentElement.ListItem.HasTrailingTab;
      var tabOffset = this.NextTabOffset();
      if (!firstLineWithTrailingTab)
        this.RenderUnderline(drawingContext, tabOffset.offset, false);

      this.RenderTabLeader(drawingContext, tabOffset);

      if (!firstLineWithTrailingTab)
      {
        this.RealizeHyperlink(drawingContext, tabOffset.offset);
        this.RenderHighlightColor(drawingContext, this.CurrentDomFont.HighlightColor, tabOffset.offset);
      }

      if (this.isRenderingRightToLeft)
      {
        this.currentXPosition -= tabOffset.offset;
      }
      else
      {
        this.currentXPosition += tabOffset.offset;
      }

      // Passing the line's last tab records the position from which justified blanks are computed.
      if (this.currentLeaf == this.lastTab)
        this.lastTabPosition = this.currentXPosition;
    }

    /// <summary>
    /// Repeats the leader string while whole copies fit inside the tab's width. For example, a
    /// 50-wide tab with a 4-wide leader character gets 12 copies covering 48. In RTL the text
    /// starts that covered width to the left of x.
    /// </summary>
    private void RenderTabLeader(DrawingContext drawingContext, TabOffset tabOffset)
    {
      var leaderText = RendererUtilities.ConvertTabLeaderToString(tabOffset.leader);

      if (string.IsNullOrEmpty(leaderText)) 
        return;

      var letterWidth = this.MeasureString(leaderText);
      var i = this.currentXPosition;
      var resultText = "";
      for (; i + letterWidth <= this.currentXPosition + tabOffset.offset; i += letterWidth)
      {
        resultText += leaderText;
      }

      var currentFontToDraw = this.AdjustScriptAndShrinkToFitFontSize(this.CurrentDomFont, this.CurrentFont);
      drawingContext.DrawString(
        resultText,
        currentFontToDraw,
        this.CurrentColor,
        new Rect(!this.isRenderingRightToLeft ? this.currentXPosition : this.currentXPosition - (i - this.currentXPosition), this.CurrentBaselinePosition, 0, 0),
        RalsaLin.Drawing.Legacy.StringFormat.Default);
    }

    /// <summary>
    /// Sub- and superscript shrink the font by its scaling factor, and shrink-to-fit scales the
    /// size by the current line's factor. When the Win32 font's name differs from the DOM font's, a
    /// new Win32 font is built from the DOM name rather than resizing.
    /// </summary>
    private Win32Font AdjustScriptAndShrinkToFitFontSize(Font font, Win32Font win32Font)
    {
      if (font.Subscript || font.Superscript)
      {
        win32Font = win32Font.Resize(win32Font.Size * win32Font.SubSuperScaling);
      }

      if (this.ShrinkToFit && this.currentFontScale != 1)
      {
        win32Font = win32Font.Name == font.Name ?
          win32Font.Resize(win32Font.Size * this.currentFontScale) :
          new Win32Font(font.Name, win32Font.Style, win32Font.Size * this.currentFontScale, font.Position, win32Font.Unicode, this.DocumentRenderer.TypefaceCache);
      }

      return win32Font;
    }

    /// <summary>
    /// Gets the tab offset at the specified index or if a tab offset don't exist in that index, 
    /// default value 0 with spaces as leader.
    /// </summary>
    private TabOffset NextTabOffset()
    {
      // Each rendered tab takes the next entry in formatting order; running out gives a zero-width
      // tab with spaces as leader.
      var tabOffset = this.tabOffsets.Count > this.tabIdx ? this.tabOffsets[this.tabIdx] : new TabOffset(TabLeader.Spaces, 0);
      this.tabIdx++;
      return tabOffset;
    }

    private bool IgnoreBlank()
    {
      if (this.currentLeaf == this.startLeaf)
        return true;

      if (this.endLeaf != null && this.currentLeaf == this.endLeaf)
        return true;

      var nextLeaf = this.currentLeaf.GetNextLeaf();
      while (nextLeaf != null && (this.IsBlank(nextLeaf) || nextLeaf is BookmarkField))
      {
        nextLeaf = nextLeaf.GetNextLeaf();
      }

      if (nextLeaf == null)
        return true;

      if (IsTab(nextLeaf))
        return true;

      var previousLeaf = this.currentLeaf.GetPreviousLeaf();
      while (previousLeaf != null && previousLeaf is BookmarkField)
        previousLeaf = previousLeaf.GetPreviousLeaf();

      if (previousLeaf == null)
        return true;

      return this.IsBlank(previousLeaf) || IsTab(previousLeaf);
    }

    /// <summary>
    /// Draws one blank. A blank carried over from the previous line's end is skipped at the start
    /// of a later line, matching FormatBlank and MeasureText.
    /// </summary>
    private void RenderBlank(DrawingContext drawingContext)
    {
      if (this.currentXPosition == this.StartXPosition && !this.isFirstLine && this.isFirstBlankFromPreviousEnd)
        return; // Blank at line start

      // Fonts whose whitespace has outlines draw the blank as a real glyph with normal width,
      // bypassing justification.
      if (this.CurrentFont.WhitespaceHasOutlines)
      {
        this.RenderWord(drawingContext, " ");
        return;
      }

      // In justified lines, this is the stretched gap rather than the font's space width.
      var spaceWidth = this.CurrentWordDistance;
      if (!this.isHandlingList)
      {
        this.RenderStrikeout(drawingContext, spaceWidth);
        this.RenderUnderline(drawingContext, spaceWidth, false);
        this.RealizeHyperlink(drawingContext, spaceWidth);
        var highlightColor = this.CurrentDomFont.HighlightColor;
        // Highlight only covers a blank when visible content follows, so trailing blanks stay
        // unhighlighted.
        if (!highlightColor.IsEmpty && this.HasContentInLineAfterCurrent())
        {
          this.RenderHighlightColor(drawingContext, highlightColor, spaceWidth);
        }
      }

      if (this.isRenderingRightToLeft)
      {
        this.currentXPosition -= spaceWidth;
      }
      else
      {
        this.currentXPosition += spaceWidth;
      }
    }

    /// <summary>
    /// A soft hyphen is only visible when the line breaks at it, as a "-".
    /// </summary>
    private void RenderSoftHyphen(DrawingContext drawingContext)
    {
      if (this.currentLeaf == this.endLeaf)
        this.RenderWord(drawingContext, "-");
    }

    /// <summary>
    /// Dispatches on the text kind in the same order as FormatText and MeasureText, so each kind's
    /// drawn and measured widths agree.
    /// </summary>
    internal void RenderText(DrawingContext drawingContext, Text text)
    {
      if (this.IsBlank(text))
      {
        this.RenderBlank(drawingContext);
      }
      else 
      if (IsSoftHyphen(text))
      {
        this.RenderSoftHyphen(drawingContext);
      }
      else 
      if (IsNonBreakingHyphen(text))
      {
        this.RenderWord(drawingContext, "-");
      }
      else
      {
        this.RenderWord(drawingContext, text.Content);
      }
    }

    /// <summary>
    /// Draws one word at the cursor and advances by its width. LeafSpacing is added into that
    /// width, so highlight, underline, hyperlink and advance all include the justified gap after
    /// it.
    /// </summary>
    private void RenderWord(DrawingContext drawingContext, string word)
    {
      var font = this.CurrentDomFont;
      var win32Font = this.AdjustScriptAndShrinkToFitFontSize(font, this.CurrentFont);
      var wordWidth = this.MeasureString(word);
      wordWidth += this.LeafSpacing;
      // May move x past a floating drawing before the word is drawn.
      this.SkipFrames(wordWidth);

      if (!this.isHandlingList)
      {
        this.RenderHighlightColor(drawingContext, font.HighlightColor, wordWidth);
      }

      // Without letter spacing, the word is drawn as one string; in RTL its left edge is x -
      // width.
      if (font.Spacing == 0)
      {
        drawingContext.DrawString(
          word,
          win32Font,
          this.CurrentColor,
          new Rect(!this.isRenderingRightToLeft ? this.currentXPosition : this.currentXPosition - wordWidth, this.CurrentBaselinePosition, 0, 0),
          RalsaLin.Drawing.Legacy.StringFormat.Default);
      }
      else
      {
        DrawStringCharByChar(drawingContext, word, font, win32Font, wordWidth);
      }

      if (!this.isHandlingList)
      {
        this.RenderUnderline(drawingContext, wordWidth, true);
        this.RealizeHyperlink(drawingContext, wordWidth);
      }

      if (this.isRenderingRightToLeft)
      {
        this.currentXPosition -= wordWidth;
      }
      else
      {
        this.currentXPosition += wordWidth;
      }
    }

    /// <summary>
    /// When character spacing is used, it's faster to draw it character by character instead of letting font handle spacing with stringFormat.
    /// </summary>
    private void DrawStringCharByChar(DrawingContext drawingContext, string word, Font font, Win32Font win32Font, double wordWidth)
    {
      // Each character advances by its own measured width, which already includes the spacing per
      // character from MeasureString.
      var wordXPos = !this.isRenderingRightToLeft ? this.currentXPosition : this.currentXPosition - wordWidth;
      if (this.isRenderingRightToLeft)
      {
        wordXPos += font.Spacing;
        // RTL words are drawn left to right from their left edge, so the characters are reversed
        // first.
        word = new string(word.Reverse().ToArray());
      }

      var i = 0;
      while (i < word.Length)
      {
        int charCount;
        char currentChar = word[i];
        string str;
        // A high surrogate is drawn together with the following character as one glyph.
        if (char.IsHighSurrogate(currentChar))
        {
          str = currentChar + word[i + 1].ToString();
          charCount = 2;
        }
        else
        {
          str = currentChar.ToString();
          charCount = 1;
        }
        
        var width = this.MeasureString(str);
        drawingContext.DrawString(
          str,
          win32Font,
          this.CurrentColor,
          new Rect(wordXPos, this.CurrentBaselinePosition, 0, 0),
          RalsaLin.Drawing.Legacy.StringFormat.Default);

        wordXPos += width;
        i += charCount;
      }
    }

    /// <summary>
    /// Checks whether a width-wide box at the cursor collides with a floating drawing. If it does,
    /// x jumps to the container's available position. For RTL paragraphs, DoesFitInRtl is used, and
    /// when that paragraph is drawing LTR content the position is moved left by the width. Returns
    /// false when nothing moved, true otherwise, including the noSense case, where x stays.
    /// </summary>
    private bool SkipFrames(double width)
    {
      if (this.floatingDrawingsContainer == null)
        return false;

      var xPos = this.isRenderingRightToLeft ? this.currentXPosition - width : this.currentXPosition;
      
      var rect = new Rect(xPos, this.currentYPosition, width, this.currentVerticalInfo.Height);
      double? availableXPos;
      var retVal = this.DocumentElement.Format.RightToLeft ?
        this.floatingDrawingsContainer.DoesFitInRtl(ref rect, out availableXPos, out bool noSense) :
        this.floatingDrawingsContainer.DoesFit(ref rect, out availableXPos, out noSense);

      if (retVal == true)
        return false;

      if (noSense)
        return true;

      Debug.Assert(availableXPos.HasValue);
      this.currentXPosition = availableXPos.Value;
      if (this.DocumentElement.Format.RightToLeft && !this.isRenderingRightToLeft)
        this.currentXPosition -= width;
      
      return true;
    }

    /// <summary>
    /// Fills the full line height behind the element; an empty colour draws nothing.
    /// </summary>
    private void RenderHighlightColor(DrawingContext drawingContext, Color color, double wordWidth)
    {
      if (!color.IsEmpty)
      {
        drawingContext.DrawRectangle(
          color,
          Pen.Empty,
          new Rect(!this.isRenderingRightToLeft ? this.currentXPosition : this.currentXPosition - wordWidth, this.currentYPosition, wordWidth, this.currentVerticalInfo.Height));
      }
    }

    /// <summary>
    /// Records the hyperlink's top-left corner; EndHyperlink fills in width and height.
    /// </summary>
    private void StartHyperlink(DrawingContext drawingContext, double xStart, double top, Hyperlink hyperlink)
    {
      this.hyperlinkRect = new Rect(xStart, top, 0, 0);
      BeginHyperlink(drawingContext, hyperlink, this.FieldInfos);
    }

    /// <summary>
    /// In RTL, the stored X is the right edge, so the rect is flipped to start at xEnd. The rect is
    /// cleared after use.
    /// </summary>
    private void EndHyperlink(DrawingContext drawingContext, double xEnd, double bottom)
    {
      if (this.isRenderingRightToLeft)
      {
        this.hyperlinkRect.Width = this.hyperlinkRect.X - xEnd;
        this.hyperlinkRect.X = xEnd;
      }
      else
      {
        this.hyperlinkRect.Width = xEnd - this.hyperlinkRect.X;
      }
      
      this.hyperlinkRect.Height = bottom - this.hyperlinkRect.Y;
      
      drawingContext.EndHyperlink(this.hyperlinkRect);
      this.hyperlinkRect = new Rect();
    }

    /// <summary>
    /// Local links go to the page holding the named target, as a zero-based index, and are skipped
    /// when that page is unknown (0 or less). Web and file links pass the name as target; the
    /// boolean marks file links. Other types open nothing.
    /// </summary>
    internal static void BeginHyperlink(DrawingContext drawingContext, Hyperlink hyperlink, FieldInfos fieldInfos)
    {
      switch (hyperlink.Type)
      {
        case HyperlinkType.Local:
          var physicalPageNumber = fieldInfos.GetPhysicalPageNumber(hyperlink.Name);
          if (physicalPageNumber > 0)
            drawingContext.BeginHyperlink(null, false, physicalPageNumber - 1, hyperlink.ScreenTip);
          break;

        case HyperlinkType.Web:
          drawingContext.BeginHyperlink(hyperlink.Name, false, -1, hyperlink.ScreenTip);
          break;

        case HyperlinkType.File:
          drawingContext.BeginHyperlink(hyperlink.Name, true, -1, hyperlink.ScreenTip);
          break;
      }
    }

    /// <summary>
    /// Called before the element's width is added to x. xEnd is therefore the element's near edge
    /// and xStart its far edge. When the enclosing hyperlink changes, the old one closes at the
    /// near edge and the new one opens there. At the line's end leaf, the link closes at the far
    /// edge, so a hyperlink never spans lines.
    /// </summary>
    private void RealizeHyperlink(DrawingContext drawingContext, double width)
    {
      var yStart = this.currentYPosition;
      var xEnd = this.currentXPosition;
      var bottom = yStart + this.currentVerticalInfo.Height;
      var xStart = this.isRenderingRightToLeft ? xEnd - width : xEnd + width;
      
      var hyperlink = this.currentLeaf.GetParagraphElementAncestor<Hyperlink>();
      if (this.currentHyperlink != hyperlink)
      {
        if (this.currentHyperlink != null)
          this.EndHyperlink(drawingContext, xEnd, bottom);

        if (hyperlink != null)
          this.StartHyperlink(drawingContext, xEnd, yStart, hyperlink);
        
        this.currentHyperlink = hyperlink;
      }

      if (this.currentLeaf == this.endLeaf)
      {
        if (this.currentHyperlink != null)
          this.EndHyperlink(drawingContext, xStart, bottom);

        this.currentHyperlink = null;
      }
    }

    /// <summary>
    /// Y of the text baseline for the current font, measured from the line top.
    /// </summary>
    private double CurrentBaselinePosition
    {
      get
      {
        var currentDomFont = this.CurrentDomFont;
        return this.currentYPosition + (currentDomFont.Subscript
          ? CalculateBaseline(this.currentVerticalInfo.Baseline, this.currentVerticalInfo.Height, true, this.CurrentFont)
          : CalculateBaseline(this.currentVerticalInfo.Baseline, this.currentVerticalInfo.Height, currentDomFont.Superscript ? (bool?)false : null, this.CurrentFont));
      }
    }

    /// <summary>
    /// Subscript lowers the baseline by the scaled descent, and superscript raises it by the
    /// unscaled part of the ascent. For example, baseline 10, ascent 8 and scaling 0.6 give 10 -
    /// 0.4 × 8 = 6.8 for superscript. The font's Position offset is subtracted in all cases.
    /// </summary>
    private static double CalculateBaseline(double baseline, double height, bool? subscript, Win32Font font)
    {
      if (subscript.HasValue)
        return subscript.Value
          ? baseline + font.SubSuperScaling * font.Descent - font.Position
          : baseline - (1 - font.SubSuperScaling) * font.Ascent - font.Position;

      return baseline - font.Position;
    }

    private Color CurrentColor
    {
      get
      {
        // With no current leaf there is no font to take a colour from.
        if (this.currentLeaf != null)
        {
          var currentDomFont = this.CurrentDomFont;
          return currentDomFont.Color;
        }

        return Color.Empty;
      }
    }

    /// <summary>
    /// Prepares the rendering pass. With no lines, only the phase is switched.
    /// </summary>
    private void InitRendering()
    {
      this.phase = Phase.Rendering;
      var formatInfo = this.RenderInfo.FormatInfo;

      if (formatInfo.LineCount == 0)
        return;

      // A part that continues the paragraph does not start with the first line, so no list marker
      // or first-line indent is drawn.
      this.isFirstLine = formatInfo.IsStarting;

      var lineInfo = formatInfo.GetFirstLineInfo();

      var contentArea = this.RenderInfo.LayoutInfo.ContentArea;
      this.currentYPosition = contentArea.Y + this.TopBorderOffset;
      var contentAreaFittingRect = contentArea.GetFittingRect(this.currentYPosition, lineInfo.vertical.Height);
      if (contentAreaFittingRect != null)
        this.currentXPosition = contentAreaFittingRect.X;

      this.currentLineWidth = 0;  // used for right and center alignment
      this.InitPageTextColumns(contentArea);

      // Reuses the inline drawings formatted during formatting, so drawings are not formatted
      // again.
      this.inlineDrawings = formatInfo.InlineDrawings;

      var format = this.DocumentElement.Format;
      // Clipping applies outside tables for exact spacing or multiple spacing below 1, where
      // glyphs can reach past the line.
      this.clipLines = !(this.DocumentElement.ParentCollection.Container is Table) &&
                      (format.LineSpacingRule == LineSpacingRule.Exactly ||
                       (format.LineSpacingRule == LineSpacingRule.Multiple && format.LineSpacing < 1d));
    }

    /// <summary>
    /// For page-level paragraphs, publishes the text column's left edge and width in the page info.
    /// </summary>
    private void InitPageTextColumns(Area contentArea)
    {
      if (this.isPageLevel)
      {
        PageInfo pageInfo = this.CurrentPageInfo;
        pageInfo.CurrentTextColumnLeft = contentArea.X;
        pageInfo.CurrentTextColumnWidth = contentArea.Width;
      }
    }

    /// <summary>
    /// Prepares one formatting pass. It resumes after the previous part's last stored end leaf, or
    /// restarts from the first leaf when there was no previous part, no lines or a null end leaf.
    /// Returns false when the area has no height and placement is not forced, or when the first
    /// line's list marker cannot be formatted.
    /// </summary>
    private bool InitFormat(Area area, ParagraphFormatInfo previousFormatInfo)
    {
      this.phase = Phase.Formatting;
      // An infinitely wide area means the pass measures minimum and maximum widths rather than
      // laying out a page.
      this.isMinMaxMode = area.Width == double.MaxValue;
      this.tabOffsets = new List<TabOffset>();
      this.RenderInfo.FormatInfo.ChildPreviousRenderInfo = previousFormatInfo?.ChildPreviousRenderInfo;

      if (previousFormatInfo == null || previousFormatInfo.LineCount == 0)
      {
        this.RenderInfo.FormatInfo.isStarting = true;
        this.currentLeaf = this.DocumentElement.Elements.GetFirstLeaf();
        this.isFirstLine = true;
      }
      else if (previousFormatInfo.GetLastLineInfo(true).endLeaf != null)
      {
        this.currentLeaf = previousFormatInfo.GetLastLineInfo(true).endLeaf.GetNextLeaf();
        this.isFirstLine = false;
        this.RenderInfo.FormatInfo.isStarting = false;
      }
      else 
      {
        this.RenderInfo.FormatInfo.isStarting = true;
        this.currentLeaf = this.DocumentElement.Elements.GetFirstLeaf();
        this.isFirstLine = true;
      }

      this.startLeaf = this.currentLeaf;
      
      this.currentYPosition = area.Y + this.TopBorderOffset;
      this.formattingArea = area;
      if (this.formattingArea.Height <= 0 && !this.shouldBePlacedInArea)
        return false;

      this.currentVerticalInfo = new VerticalLineInfo();
      
      this.currentXPosition = this.formattingArea.X + this.LeftIndent;
      // Later parts start mid-paragraph, so they skip the list marker.
      return !this.isFirstLine || this.FormatListItem();
    }

    /// <summary>
    /// Indent for the current line. A positive first-line indent is added on the first line unless
    /// the list item has a minimum width; a negative one, a hanging indent, is added to every later
    /// line. For example, left 36 with first-line -18 gives 36 on the first line and 54 after.
    /// </summary>
    private double LeftIndent
    {
      get
      {
        var format = this.DocumentElement.Format;
        var indent = format.GetLeftIndent(this.FieldInfos.displayPageNr);
        var firstLineIndent = format.FirstLineIndent;
        if (this.isFirstLine)
        {
          if (firstLineIndent > 0 && (this.DocumentElement.ListItem == null || this.DocumentElement.ListItem.MinWidth == 0))
            indent += firstLineIndent;
        }
        else if (firstLineIndent < 0)
        {
          indent += -firstLineIndent;
        }

        return indent;
      }
    }

    /// <summary>
    /// Right indent comes from the format, depending on the displayed page number.
    /// </summary>
    private double RightIndent
    {
      get
      {
        return this.DocumentElement.Format.GetRightIndent(this.FieldInfos.displayPageNr);
      }
    }

    /// <summary>
    /// Formats as much of the paragraph as fits in area. The leaves are formatted, empty paragraphs
    /// beside floating drawings are moved down, and the paragraph stays open while a child text
    /// frame continues. The final line is stored and the layout info is finished.
    /// </summary>
    public override void Format(Area area, ParagraphFormatInfo previousFormatInfo)
    {
      this.currentPage = this.DocumentRenderer.FormattedDocument.CurrentPage;

      // Endnote separators go in only on the first pass, so a paragraph split across areas gets
      // one separator.
      this.InsertNoteSeparatorShapeIfNeeded(previousFormatInfo == null, area);

      var formatInfo = this.RenderInfo.FormatInfo;
      if (!this.InitFormat(area, previousFormatInfo))
      {
        formatInfo.isStarting = false;
        formatInfo.InlineDrawings = this.inlineDrawings;
        return;
      }

      // Assumed complete until a result such as NewArea clears it.
      formatInfo.isEnding = true;
      this.isFormattingFirstElementInLine = true;
      var formatResult = this.FormatElements(formatInfo, out var lastItem, out var hasOnlyIgnoreableElements,
        out var storeLine);

      var isInTextFrame = this.DocumentElement.Format.TextFrameContainer;
      // An empty paragraph next to floating drawings is moved down by formatting an empty word
      // until it no longer hits a frame, storing a line for each step.
      if (!isInTextFrame && hasOnlyIgnoreableElements && this.floatingDrawingsContainer?.HasAnyFloatingDrawing == true)
      {
        FormatResult retVal;
        do
        {
          this.movingEmptyParagraph = true;
          retVal = this.FormatWord(string.Empty);
          this.movingEmptyParagraph = false;
          if (retVal != FormatResult.NewLineBecauseOfFrame)
            continue;

          // An empty line has no measured height yet, so the paragraph font supplies it; if that
          // no longer fits, the loop moves to a new area.
          if (this.currentVerticalInfo.IsDefault && this.DocumentElement.Format.Font != null)
          {
            this.currentVerticalInfo = this.CalcVerticalInfo(
              FromDomFont(this.DocumentElement.Format.Font), false);
            var paragraphRect =
              this.GetFormattingAreaFittingRect(this.currentVerticalInfo
                                                        .Height +
                                                this.BottomBorderOffset);
            if (paragraphRect == null)
              retVal = FormatResult.NewArea;
          }
          else if (this.DocumentElement.Elements.Count == 0)
            retVal = FormatResult.NewArea;

          formatResult = retVal;
          if (storeLine)
            this.StoreLineInformation(true);

          if (!this.StartNewLine())
          {
            retVal = FormatResult.NewArea;
            formatInfo.isEnding = false;
          }
        } while (retVal == FormatResult.NewLineBecauseOfFrame);
      }

      formatInfo.ChildPreviousRenderInfo = null;
      if (this.floatingDrawingsContainer != null && this.floatingDrawingsContainer.HasAnyFloatingDrawing)
      {
        // If any floating text frame has content left over, the paragraph stays unfinished and
        // keeps that frame's last render info, so the next pass continues it.
        var textFrames = this.floatingDrawingsContainer.FloatingDrawings.OfType<FormattedTextFrame>();
        foreach (var textFrame in textFrames)
        {
         var renderInfo = textFrame.Content.LastOrDefault();
          if (renderInfo?.FormatInfo.IsEnding == false)
          {
            formatInfo.isEnding = false;
            formatInfo.ChildPreviousRenderInfo = renderInfo;
            break;
          }
        }
      }

      // An empty paragraph takes its height from the paragraph mark font.
      if (this.currentVerticalInfo.IsDefault && this.DocumentElement.Format.ParagraphMarkFont != null)
      {
        this.currentVerticalInfo = this.CalcVerticalInfo(
          FromDomFont(this.DocumentElement.Format.ParagraphMarkFont), false);
        var paragraphRect =
          this.GetFormattingAreaFittingRect(this.currentVerticalInfo
                                                    .Height +
                                            this.BottomBorderOffset);
        if (paragraphRect == null)
          formatInfo.isEnding = false;
      }

      if (formatInfo.IsEnding && storeLine &&
          !(formatResult == FormatResult.NewLine && !IsNewLine(lastItem)))
      {
        // Paragraphs holding a text frame do not store their last line, and their content area
        // collapses to zero size in FinishLayoutInfo.
        if (!isInTextFrame)
          this.StoreLineInformation(false);
      }

      this.FinishLayoutInfo(isInTextFrame);

      this.DocumentRenderer.ProgressTracker?.TasksCompleted(7);
    }

    /// <summary>
    /// Inserts the endnote separator before the first leaf when the paragraph is formatted for the
    /// first time with forced placement and is among the section's trailing endnote elements. For
    /// example, with 10 elements, 3 endnote elements and this paragraph at index 8, 10 - 8 = 2 ≤ 3
    /// qualifies.
    /// </summary>
    private void InsertNoteSeparatorShapeIfNeeded(bool isPreviousFormatInfoEmpty, Area area)
    {
      var section = this.DocumentElement.ParentCollection.Container as Section;
      if (isPreviousFormatInfoEmpty && section != null && this.shouldBePlacedInArea && section.EndnoteElementsCount > 0 &&
          section.Elements.Count - section.Elements.IndexOf(this.DocumentElement) <= section.EndnoteElementsCount)
      {
        RendererUtilities.InsertNoteSeparatorShape(this.DocumentElement.Elements, this.DocumentElement.Elements.First, area.Width);
      }
    }

    /// <summary>
    /// Runs every remaining leaf through its Format callback and reacts to the result. Ignore and
    /// Continue advance, new-line results store the line and start another, NeedsReformatting stops
    /// at once, and NewArea withdraws this line's floating drawings and stops. After each leaf, a
    /// footnote reference that has just been left reserves its footnote's height at the page
    /// bottom.
    /// </summary>
    private FormatResult FormatElements(ParagraphFormatInfo formatInfo, out ParagraphElementLeaf lastItem, out bool hasOnlyIgnoreableElements, out bool storeLine)
    {
      var formatResult = FormatResult.Continue;
      lastItem = null;
      hasOnlyIgnoreableElements = true;
      storeLine = true;

      while (this.currentLeaf != null)
      {
        lastItem = this.currentLeaf;
        // Captured before formatting, so a change of footnote can be detected after the cursor
        // moves on.
        var containerFootnote = this.currentLeaf.GetParagraphElementAncestor<Footnote>();
        var result = lastItem.Format(this);
        switch (result)
        {
          case FormatResult.Ignore:
            this.currentLeaf = this.currentLeaf.GetNextLeaf();
            break;

          case FormatResult.Continue:
            // The line now has real content, so later elements may be wrapped.
            this.isFormattingFirstElementInLine = false;
            hasOnlyIgnoreableElements = false;
            formatResult = result;
            this.currentLeaf = this.currentLeaf.GetNextLeaf();
            break;

          case FormatResult.NewLine:
          case FormatResult.NewLineBecauseOfFrame:
            var character = this.currentLeaf as Character;
            if (character != null && character.SymbolName == SymbolName.LineBreak)
            {
              if (this.currentVerticalInfo.IsDefault)
                this.currentVerticalInfo = this.CalcCurrentVerticalInfo(false);

              // Only NewLine consumes the break. NewLineBecauseOfFrame formats the same break
              // again on the next line.
              if (result == FormatResult.NewLine)
                this.currentLeaf = this.currentLeaf.GetNextLeaf();

              var paragraphRect = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height + this.BottomBorderOffset);
              if (paragraphRect == null)
                goto case FormatResult.NewArea;
            }

            // A line that measured nothing yet takes its height from the current leaf's font; if
            // that height does not fit, the rest goes to a new area.
            if (this.currentVerticalInfo.IsDefault && this.currentLeaf != null)
            {
              this.currentVerticalInfo = this.CalcCurrentVerticalInfo(result == FormatResult.NewLineBecauseOfFrame && this.currentLeaf is Shape shape && shape.Location == null);
              var paragraphRect = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height + this.BottomBorderOffset);
              if (paragraphRect == null)
                goto case FormatResult.NewArea;
            }

            if (this.currentVerticalInfo.IsDefault && this.DocumentElement.Format.Font != null)
            {
              this.currentVerticalInfo = this.CalcVerticalInfo(
                FromDomFont(this.DocumentElement.Format.Font), false);

              var paragraphRect =
                this.GetFormattingAreaFittingRect(this.currentVerticalInfo
                    .Height +
                  this.BottomBorderOffset);
              if (paragraphRect == null)
                goto case FormatResult.NewArea;
            }

            this.isFormattingFirstElementInLine = true;
            hasOnlyIgnoreableElements = false;
            formatResult = result;

            // storeLine only turns false when a footnote forced a new area, and that path has
            // already returned.
            if (storeLine)
              this.StoreLineInformation(result == FormatResult.NewLineBecauseOfFrame);

            this.isAnyElementInLineMovedBecauseOfFloatingDrawing = false;
            // StartNewLine fails when the finished line no longer fits at the current Y.
            if (!this.StartNewLine())
            {
              result = FormatResult.NewArea;
              goto case FormatResult.NewArea;
            }

            break;

          case FormatResult.NeedsReformatting:
            hasOnlyIgnoreableElements = false;
            formatInfo.needsReformatting = true;
            return result;

          case FormatResult.NewArea:
            formatResult = result;
            formatInfo.isEnding = false;
            if (this.floatingDrawingsContainer?.HasAnyFloatingDrawing == true)
            {
              var floatingDrawings = this.floatingDrawingsContainer.FloatingDrawings;
              // Withdraws every drawing placed on this line, so the next area places it again.
              int count = floatingDrawings.RemoveAll(lineFloatingDrawings.Contains);
              // Also withdraws the floating leaves directly before the stop point and moves the
              // cursor back to the earliest of them, so they restart the next area.
              for (var cur = this.currentLeaf.IsFloatingLeaf ? this.currentLeaf : this.currentLeaf.GetPreviousLeaf(); cur != null && cur.IsFloatingLeaf; cur = cur.GetPreviousLeaf())
              {
                for (var i = floatingDrawings.Count - 1; i >= 0; i--)
                {
                  if (floatingDrawings[i].DrawingObject == cur)
                  {
                    floatingDrawings.RemoveAt(i);
                    count++;
                    break;
                  }
                }

                this.currentLeaf = cur;
              }

              if (count > 0)
                formatInfo.UpdateFloatingLeafs(floatingDrawings);
            }

            var section = this.DocumentElement.ParentCollection.Container as Section;
            // A paragraph among the section's trailing endnote elements gets a separator before
            // the leaf that starts the next area.
            if (section != null && section.EndnoteElementsCount > 0 &&
                section.Elements.Count - section.Elements.IndexOf(this.DocumentElement) <= section.EndnoteElementsCount)
            {
              var elementBefore = this.currentLeaf.GetPreviousLeaf();
              if (elementBefore != null)
              {
                RendererUtilities.InsertNoteSeparatorShape(this.currentLeaf.ParentCollection, this.currentLeaf,
                  this.formattingArea.Width);
                this.currentLeaf = elementBefore.GetNextLeaf();
              }
            }
            return result;
        }

        // Runs once the cursor has left a footnote reference, except during min/max measuring or
        // footnote reformatting of table rows.
        if (containerFootnote != null && 
            (this.currentLeaf == null || containerFootnote != this.currentLeaf.GetParagraphElementAncestor<Footnote>()) && 
            !this.isMinMaxMode && !this.CurrentPageInfo.IsTableRowBecauseOfFootnoteReformatting)
        {
          var pageInfo = this.CurrentPageInfo;
          var pageSetup = this.DocumentElement.GetAncestor<Section>().PageSetup;
          var pageContentWidth = pageSetup.PageWidth - pageSetup.LeftMargin - pageSetup.RightMargin;
          var contentRenderer = new ContentRenderer(this.FieldInfos, this.DocumentRenderer);
          foreach (var pageFootnote in this.GetFootnotes(containerFootnote, pageInfo))
          {
            // Footnotes are laid out at full page content width, independent of the paragraph's
            // area.
            var renderedFootnote = contentRenderer.Format(pageFootnote.Elements, pageContentWidth);
            var height = External.Rendering.RenderInfo.GetTotalHeight(renderedFootnote);
            var availableHeight = this.formattingArea.Height - (this.currentYPosition + this.currentVerticalInfo.Height - this.formattingArea.Y);
            if (height > availableHeight)
            {
              // Without room, the line holding the reference moves to a new area, unless it is the
              // forced first line; that line keeps the footnote clipped to the space left.
              if (!this.shouldBePlacedInArea || !this.isFirstLine)
              {
                storeLine = false;
                result = FormatResult.NewArea;
                formatResult = result;
                formatInfo.isEnding = false;
                return result;
              }

              height = availableHeight;
            }

            // The footnote's height is taken from the bottom of this area and added to the page's
            // total; a re-formatted footnote first removes its old height.
            this.formattingArea.Height -= height;
            if (pageInfo.FormattedFootnotes.TryGetValue(pageFootnote, out var oldFormattedFootnote))
              pageInfo.FormattedFootnotesHeight -= External.Rendering.RenderInfo.GetTotalHeight(oldFormattedFootnote);

            pageInfo.FormattedFootnotes[pageFootnote] = renderedFootnote;
            pageInfo.FormattedFootnotesHeight += height;
          }
        }
      }

      return formatResult;
    }

    /// <summary>
    /// The first footnote on a page also sets whether footnotes sit below the content. It yields
    /// its separator note when one exists, or else inserts a separator into its own elements.
    /// </summary>
    private IEnumerable<Footnote> GetFootnotes(Footnote footnote, PageInfo pageInfo)
    {
      if (pageInfo.FormattedFootnotes.Count == 0)
      {
        pageInfo.FormatFootnotesBelowContent = footnote.FormatBelowContent;

        if (footnote.SeparatorNote == null)
          RendererUtilities.InsertNoteSeparator(footnote.Elements, false);
        else
          yield return footnote.SeparatorNote;
      }

      yield return footnote;
    }

    /// <summary>
    /// Same test as IsLineBreak; used to decide whether the last line must still be stored.
    /// </summary>
    private static bool IsNewLine(ParagraphElementLeaf leaf)
    {
      return leaf is Character letter && letter.SymbolName == SymbolName.LineBreak;
    }

    /// <summary>
    /// Fills the layout info from the formatted lines. A complete paragraph with at most one line,
    /// or at most three with widow control, is kept together. Spacing and breaks before apply only
    /// to the part that starts the paragraph, and spacing after and keep-with-next only to the part
    /// that ends it.
    /// </summary>
    private void FinishLayoutInfo(bool isEmpty)
    {
      var layoutInfo = this.RenderInfo.LayoutInfo;
      var paragraphFormat = this.DocumentElement.Format;
      var formatInfo = this.RenderInfo.FormatInfo;
      layoutInfo.MinWidth = this.minWidth;
      layoutInfo.KeepTogether = paragraphFormat.KeepTogether;
      if (formatInfo.IsComplete)
      {
        var widowControlLines = 1;
        if (formatInfo.widowControl) {
          widowControlLines = 3;
        }

        if (formatInfo.LineCount <= widowControlLines) {
          layoutInfo.KeepTogether = true;
        }
      }

      if (formatInfo.IsStarting)
      {
        layoutInfo.MarginTop = this.DocumentElement.SpaceBefore;
        layoutInfo.BorderSpaceTop = this.DocumentElement.BorderSpaceBefore;
        layoutInfo.PageColumnBreak = (BlockBreakType)(paragraphFormat.PageBreakBefore ? 1 : 0);
      }
      else
      {
        layoutInfo.MarginTop = 0;
        layoutInfo.PageColumnBreak = BlockBreakType.None;
      }

      if (formatInfo.IsEnding)
      {
        layoutInfo.MarginBottom = this.DocumentElement.SpaceAfter;
        layoutInfo.BorderSpaceBottom = this.DocumentElement.BorderSpaceAfter;
        layoutInfo.KeepWithNext = this.DocumentElement.Format.KeepWithNext;
      }
      else
      {
        layoutInfo.MarginBottom = 0;
        layoutInfo.KeepWithNext = false;
      }

      if (formatInfo.LineCount > 0)
      {
        // With widow control, two lines count as the starting block, so a page break never leaves
        // one line alone at the bottom.
        var startHeight = formatInfo.GetFirstLineInfo().vertical.Height;
        if (formatInfo.IsStarting && this.DocumentElement.Format.WidowControl && formatInfo.LineCount >= 2)
        {
          startHeight += formatInfo.GetLineInfo(1).vertical.Height;
        }

        layoutInfo.StartingHeight = startHeight;

        // Likewise, two lines form the trailing block when widow control is on.
        var trailingHeight = formatInfo.GetLastLineInfo(false).vertical.Height;
        if (formatInfo.IsEnding && this.DocumentElement.Format.WidowControl && formatInfo.LineCount >= 2)
        {
          trailingHeight += formatInfo.GetLineInfo(formatInfo.LineCount - 2).vertical.Height;
        }

        layoutInfo.TrailingHeight = trailingHeight;
      }

      if (this.isMinMaxMode)
        formatInfo.SetMinMaxWidth(this.minWidthWithIndent, this.maxLineWidthWithIndent);

      // Paragraphs holding a text frame report a zero-sized content area at the formatting origin.
      if (isEmpty)
        layoutInfo.ContentArea = new Rectangle(this.formattingArea.X, this.formattingArea.Y, 0, 0);

      formatInfo.InlineDrawings = this.inlineDrawings;
    }

    /// <summary>
    /// Blanks stay pending until a word follows. Taking them here commits their width once and
    /// clears the pending state, so trailing blanks never add to the line width.
    /// </summary>
    private double PopSavedBlankWidth()
    {
      var blankWidth = this.savedBlankWidth;
      this.savedBlankWidth = 0;
      this.lastBlankWidth = 0;
      return blankWidth;
    }

    /// <summary>
    /// Blanks inside a list marker are not counted. lastBlankWidth keeps the latest single blank
    /// width, which FormatAsWord uses to turn pending width into a blank count.
    /// </summary>
    private void SaveBlankWidth(double blankWidth)
    {
      if (!this.isHandlingList)
      {
        this.savedBlankWidth += blankWidth;
        this.lastBlankWidth = blankWidth;
      }
    }

    /// <summary>
    /// Places an alignment tab by probing the width of the text after it. Left tabs are only
    /// honoured at the line start; elsewhere they force a new line. Centre tabs centre the segment
    /// on the margin or the indented area, and right tabs end it at the right indent. For example,
    /// with area X 0, width 500 and an 80-wide segment, a right tab lands at 420, an offset of 120
    /// from x 300.
    /// </summary>
    internal FormatResult FormatAlignmentTab(AlignmentTab tab)
    {
      this.currentWordLeaf = null;
      var oldWordsWidth = this.currentXPosition;
      this.SaveBeforeProbing(out ParagraphElementLeaf leaf, out ParagraphElementLeaf wordLeaf, out int blankCount, out int wordBlankCount, out double wordWidth, out double wordsWidth, out double xPosition, out double wordLineWidth, out double lineWidth, out double blankWidth, out double singleBlankWidth, out bool isLastBlankAtEnd);

      this.ProbeAfterTab();
      var tabWidth = this.currentLineWidth;
      this.RestoreAfterProbing(leaf, wordLeaf, blankCount, wordBlankCount, wordWidth, wordsWidth, xPosition, wordLineWidth, lineWidth, blankWidth, singleBlankWidth, isLastBlankAtEnd);

      double xPos;
      switch (tab.Alignment)
      {
        case TabAlignment.Left:
          // At the line start, a left alignment tab changes nothing, so it is skipped.
          if (oldWordsWidth <= this.formattingArea.X + this.LeftIndent + this.Tolerance)
          {
            tab.Skip = true;
            return FormatResult.Ignore;
          }

          return FormatResult.NewLine;

        case TabAlignment.Center:
          var center = tab.RelativeTo == TabPositioningBase.Margin
            ? this.formattingArea.X + this.formattingArea.Width / 2
            : this.formattingArea.X + this.LeftIndent + (this.formattingArea.Width - this.LeftIndent) / 2;
          // Content already past the centre cannot be centred on this line.
          if (oldWordsWidth > center + this.Tolerance)
            return FormatResult.NewLine;

          xPos = center - tabWidth / 2;
          break;

        case TabAlignment.Right:
        {
          var right = this.formattingArea.X + this.formattingArea.Width - this.RightIndent;
          // Only an exact hit on the right edge forces a new line here.
          if (oldWordsWidth == right)
            return FormatResult.NewLine;

          xPos = right - tabWidth;
          break;
        }

        default:
          throw new NotSupportedException();
      }

      // A segment that would have to start left of the current x cannot be aligned, so the tab is
      // dropped.
      if (xPos < oldWordsWidth)
      {
        tab.Skip = true;
        return FormatResult.Ignore;
      }

      this.currentXPosition = xPos;
      this.tabOffsets.Add(new TabOffset(tab.Leader, xPos - oldWordsWidth));
      return FormatResult.Continue;
    }

    internal FormatResult FormatDrawingObject(DrawingObject drawingObject)
    {
      if (!drawingObject.IsFloating)
      {
        return this.FormatInlineDrawingObject();
      }

      return this.FormatFloatingDrawingObject(drawingObject);
    }

    /// <summary>
    /// Places a floating drawing once per formatting pass, registering it with the container and
    /// the current line. Returns NeedsReformatting when a drawing that affects layout lands above
    /// the current line, or overlaps it to the right of x while more leaves follow, since earlier
    /// text must then wrap around it.
    /// </summary>
    private FormatResult FormatFloatingDrawingObject(DrawingObject drawingObject)
    {
      if (this.isReMeasuringLine)
        return FormatResult.Ignore;

      // During probing, or without a container, floating drawings take no space and are not
      // registered.
      if (this.probe || this.floatingDrawingsContainer == null)
        return FormatResult.Continue;

      if (this.floatingDrawingsContainer.HasAnyFloatingDrawing)
      {
        foreach (var floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
        {
          // Already placed by an earlier pass of this paragraph; it is only marked as reformatted.
          if (floatingDrawing.Drawing == drawingObject)
          {
            floatingDrawing.Reformatted = true;
            return FormatResult.Ignore;
          }
        }
      }

      if (double.IsNaN(drawingObject.Size.Width))
        drawingObject.Size = new Size(this.formattingArea.Width, drawingObject.Size.Height);

      var drawingBoundsWidth = double.MaxValue;
      var drawingBoundsHeight = this.formattingArea.Height;
      // Resolves the drawing's position first to limit its height to the space below it; a
      // non-positive result means no limit.
      if (this.RenderInfo.FormatInfo.ChildPreviousRenderInfo == null && drawingBoundsHeight < double.MaxValue)
      {
        var formattedDrawingObject = new FormattedDrawingPositionResolver(drawingObject, new Size(this.formattingArea.Width, this.formattingArea.Height),
          drawingObject.Location.LayoutOutsideCell ? floatingDrawingsContainer?.RootArea : floatingDrawingsContainer,
          this.currentPage, new Point(this.currentXPosition, this.currentYPosition), new Point(this.formattingArea.X, this.formattingArea.Y - this.DocumentElement.DrawingSpaceBefore), false);
        drawingBoundsHeight = this.formattingArea.Height + this.formattingArea.Y - formattedDrawingObject.Y;
        if (drawingBoundsHeight <= 0)
          drawingBoundsHeight = double.MaxValue;
      }

      // Auto-width drawings, and text frames whose last element is a percent-width table, are
      // limited to the area width.
      if (drawingObject.IsWidthAuto)
      {
        drawingBoundsWidth = this.formattingArea.Width;
      }
      else if (this.DocumentElement.Format.TextFrameContainer)
      {
        var textFrame = ((TextFrame)drawingObject).Elements.Last as PreFormattedTable;
        if (textFrame != null && textFrame.Format.Width.Unit == WidthUnit.Percent)
          drawingBoundsWidth = this.formattingArea.Width;
      }

      var formattedDrawingObj = FormattedDrawingObject.Format(drawingObject, this.DocumentRenderer, this.FieldInfos, this.RenderInfo.FormatInfo.ChildPreviousRenderInfo, new Rect(0, 0, drawingBoundsWidth, drawingBoundsHeight), false);
      // A continued child frame starts at the top of the new area.
      if (this.RenderInfo.FormatInfo.ChildPreviousRenderInfo != null)
        drawingObject.Location.Top = 0;
      var formattedDrawingPositionResolver = new FormattedDrawingPositionResolver(
        drawingObject, formattedDrawingObj.Bounds.Size, drawingObject.Location.LayoutOutsideCell ? floatingDrawingsContainer?.RootArea : floatingDrawingsContainer,
        this.currentPage, new Point(this.currentXPosition, this.currentYPosition), new Point(this.formattingArea.X, this.formattingArea.Y - this.DocumentElement.DrawingSpaceBefore), formattedDrawingObj.AffectsLayout);
      formattedDrawingObj.BoundsTopLeft = new Point(formattedDrawingPositionResolver.X, formattedDrawingPositionResolver.Y);
      this.floatingDrawingsContainer.FloatingDrawings.Add(formattedDrawingObj);
      // Kept per line, so FormatElements can withdraw it if the line moves to a new area.
      this.lineFloatingDrawings.Add(formattedDrawingObj);

      if (formattedDrawingObj.AffectsLayout)
      {
        var paragraphRect = this.GetFormattingAreaFittingRect(formattedDrawingObj.RenderBounds.Height + this.BottomBorderOffset);
        if (paragraphRect == null)
          return FormatResult.NewArea;
      }

      if (formattedDrawingObj.AffectsLayout && (this.currentYPosition > formattedDrawingPositionResolver.Y || 
        this.currentYPosition + this.currentVerticalInfo.Height > formattedDrawingPositionResolver.Y &&
        this.currentXPosition < formattedDrawingPositionResolver.X && 
        !this.IsLastVisibleLeaf))
      {
        // With forced placement, a drawing that covers the whole area is accepted instead of
        // requesting reformatting.
        if (this.shouldBePlacedInArea && formattedDrawingObj.Bounds.Contains(new Rect(this.formattingArea.X, this.formattingArea.Y, this.formattingArea.Width, this.formattingArea.Height)))
          return FormatResult.Ignore;

        formattedDrawingObj.RequestedReformatting = true;
        return FormatResult.NeedsReformatting;
      }

      return FormatResult.Ignore;
    }

    /// <summary>
    /// An inline drawing is placed like a word of its rendered width.
    /// </summary>
    private FormatResult FormatInlineDrawingObject()
    {
      return this.FormatAsWord(this.CurrentInlineDrawing.RenderBounds.Width, true);
    }

    /// <summary>
    /// Text that is neither a soft hyphen nor a single blank.
    /// </summary>
    private bool IsPlainText(ParagraphElementLeaf leaf)
    {
      return leaf is Text text && !IsSoftHyphen(text) && !this.IsBlank(text);
    }

    private bool IsWordLikeElement(ParagraphElementLeaf leaf)
    {
      return this.IsPlainText(leaf) || leaf is NumericFieldBase;
    }

    /// <summary>
    /// Registers the bookmark with the field infos; it takes no space.
    /// </summary>
    internal FormatResult FormatBookmarkField(BookmarkField bookmarkField)
    {
      this.FieldInfos.AddBookmark(bookmarkField);
      return FormatResult.Ignore;
    }

    internal FormatResult FormatNumericField(NumericFieldBase numericField)
    {
      // Remembers which field infos the field was formatted with.
      if (this.DocumentRenderer.FormattedFields != null)
        this.DocumentRenderer.FormattedFields[numericField] = this.FieldInfos;

      // The line is re-measured at render time with the render-phase value.
      this.reMeasureLine = true;
      return this.FormatWord(this.GetFieldValue(numericField));
    }

    private FormatResult FormatWord(string word)
    {
      return this.FormatAsWord(this.MeasureString(word), false);
    }

    /// <summary>
    /// True only when re-formatting a justified line in the rendering phase before its last tab,
    /// and not while probing after a tab.
    /// </summary>
    private bool IgnoreHorizontalGrowth
    {
      get
      {
        return this.phase == Phase.Rendering && this.DocumentElement.Format.Alignment == ParagraphAlignment.Justify &&
               !this.lastTabPassed && !this.isProbingAfterTab;
      }
    }

    public bool WrapText => this.DocumentElement.Format.WrapText;

    public bool ShrinkToFit => this.DocumentElement.Format.ShrinkToFit;

    /// <summary>
    /// Places one word-like element of the given width. The loop finds a rect that fits the line
    /// height and steps around floating drawings. If the element fits, widths, pending blanks, line
    /// height and minimum widths are committed. If not, it tries hyphenation, then breaking the
    /// text leaf itself, and otherwise asks for a new line.
    /// </summary>
    private FormatResult FormatAsWord(double width, bool isInlineDrawingObject)
    {
      if (isInlineDrawingObject)
      {
        // An inline drawing ends the current word, so wrapping never moves text back to before it.
        this.currentWordLeaf = null;
      }
      else if (this.currentWordLeaf == null)
      {
        // The first piece of a word becomes its start leaf; pieces that follow without a blank
        // belong to the same word.
        this.currentWordLeaf = this.currentLeaf;
      }

      var newVerticalInfo = this.CalcCurrentVerticalInfo(isInlineDrawingObject);
      var paragraphInfo = this.RenderInfo.FormatInfo;
      Rectangle paragraphRect;
      while (true)
      {
        paragraphRect = this.
          GetFormattingAreaFittingRect(newVerticalInfo.Height + this.BottomBorderOffset);
        if (paragraphRect == null)
          return FormatResult.NewArea;

        if (this.floatingDrawingsContainer == null)
          break;

        var rat = new Rect(this.currentXPosition, this.currentYPosition, width, newVerticalInfo.Height);
        var doesFit = this.floatingDrawingsContainer.DoesFit(ref rat, out double? availableXPos, out bool doesFitBelowFrame);
        if (doesFit)
          break;

        if (doesFitBelowFrame)
        {
          if (isInlineDrawingObject && this.shouldBePlacedInArea && rat.Height >= paragraphRect.Height)
            break;

          // Counts the rest of the column as used, so justification does not stretch this line
          // across the frame.
          if (!this.isHandlingList)
            this.currentWordsWidth += this.floatingDrawingsContainer.CurrentTextColumnLeft +
              this.floatingDrawingsContainer.CurrentTextColumnWidth -
              this.currentXPosition;
          return FormatResult.NewLineBecauseOfFrame;
        }

        Debug.Assert(availableXPos.HasValue);
        // Retries at the free position right of the frame, re-checking the area and collisions
        // there.
        this.currentXPosition = availableXPos.Value;
        if (this.WrapText && !(this.currentXPosition + width <=
                              paragraphRect.X + paragraphRect.Width -
                              this.RightIndent + this.Tolerance))
        {
          if (!this.isFormattingFirstElementInLine || this.movingEmptyParagraph)
            return FormatResult.NewLineBecauseOfFrame;
        }

        this.isAnyElementInLineMovedBecauseOfFloatingDrawing = true;
      }

      // The first non-text element of a line always fits, as does anything when wrapping is off;
      // other elements must end within the right indent plus tolerance.
      if (this.isFormattingFirstElementInLine && (this.currentLeaf == null || !(this.currentLeaf is Text)) ||
          (!this.WrapText || this.currentXPosition + width <=
           paragraphRect.X + paragraphRect.Width - this.RightIndent + this.Tolerance))
      {
        this.currentXPosition += width;
        if (!this.IgnoreHorizontalGrowth  && !this.isHandlingList)
        {
          this.currentWordsWidth += width;
          this.currentWordWidth += width;
        }

        if (this.savedBlankWidth > 0 && !this.IgnoreHorizontalGrowth && !this.isHandlingList) {
          // Turns pending blank width into a count: for example, 12 of pending width with a 4-wide
          // last blank gives 3 blanks.
          var blankCount = (int) Math.Round(this.savedBlankWidth / this.lastBlankWidth);
          this.currentBlankCount += blankCount;
          this.currentWordBlankCount += blankCount;
        }

        if (!this.IgnoreHorizontalGrowth && !this.isHandlingList)
        {
          // Pending blanks are committed only now that a word follows them.
          var lineWidth = width + this.PopSavedBlankWidth();
          this.currentLineWidth += lineWidth;
          this.currentWordLineWidth += lineWidth;
        }

        this.currentVerticalInfo = newVerticalInfo;

        if (!this.isHandlingList)
          this.minWidth = Math.Max(this.minWidth, width);

        if (this.isMinMaxMode && !this.isHandlingList)
        {
          var indent = width + this.GetMinWidthIndent();
          if (indent > this.minWidthWithIndent)
            this.minWidthWithIndent = indent;
        }

        return FormatResult.Continue;
      }

      // Hyphenation is tried once, not while already hyphenating and not after a floating drawing
      // moved an element on this line.
      if (!this.isHyphenating && !this.isAnyElementInLineMovedBecauseOfFloatingDrawing && this.currentWordLeaf != null)
      {
        var hyphenator = this.DocumentRenderer.Hyphenator;
        // A limit of 0 allows any number of consecutive hyphenated lines.
        if ((hyphenator.ConsecutiveHyphensLimit == 0 ||
             this.currentConsecutiveHyphenatedLineCount < hyphenator.ConsecutiveHyphensLimit))
        {
          // Space left for this word: area width minus both indents minus the line width before
          // the word began.
          var remainingHyphenationMargin = this.formattingArea.Width -  (this.LeftIndent + this.RightIndent) - (this.currentLineWidth - this.currentWordLineWidth);
          if (hyphenator.HyphenationZone < remainingHyphenationMargin && 
            hyphenator.HasBreakingHyphens(
            this.currentWordLeaf, this, paragraphInfo.suppressAutoHyphens))
          {
            this.lastSoftHyphenWidth = 0;
            this.lastSoftHyphenLineWidth = 0;
            this.lastSoftHyphenBlankCount = 0;
            // Removes the whole word from the line and re-formats it from its first leaf piece by
            // piece until a piece no longer fits.
            this.currentXPosition -= this.currentWordWidth;
            this.currentWordsWidth -= this.currentWordWidth;
            this.currentLineWidth -= this.currentWordLineWidth;
            this.currentLeaf = this.currentWordLeaf;
            this.currentWordLeaf = null;
            this.isHyphenating = true;
            while (this.currentLeaf.Format(this) != FormatResult.NewLine)
            {
              this.currentLeaf = this.currentLeaf.GetNextLeaf();
            }

            this.isHyphenating = false;

            return FormatResult.NewLine;
          }
        }
      }
      
      if (this.currentLeaf is Text currentText)
      {
        // The first word of a line, or any word when BreakText is set, is split at the widest
        // fitting prefix.
        if (this.isFormattingFirstWordInLine || this.DocumentElement.Format.BreakText)
        {
          if (this.BreakText(currentText, paragraphRect))
            return this.FormatWord(currentText.Content);

          return FormatResult.NewLine;
        }
      }
      
      return FormatResult.NewLine;
    }

    /// <summary>
    /// Area behind the paragraph, used by both shading and borders. It starts below
    /// FilledContentYOffset, which skips space taken by frame-only lines, and is inset by the
    /// indents, which are swapped for RTL. With borders, the top and bottom border widths are taken
    /// off on the starting and ending parts.
    /// </summary>
    private Area GetShadingArea()
    {
      var contentArea = this.RenderInfo.LayoutInfo.ContentArea;

      var filledContentYOffset = this.RenderInfo.LayoutInfo.FilledContentYOffset;
      if (filledContentYOffset > 0)
        contentArea = new Rectangle(contentArea.X, contentArea.Y + filledContentYOffset.Value, contentArea.Width,
          contentArea.Height - filledContentYOffset.Value);

      var format = this.DocumentElement.Format;
      var xStart = contentArea.X + (format.RightToLeft ?
          format.GetRightIndent(this.FieldInfos.displayPageNr) :
          format.GetLeftIndent(this.FieldInfos.displayPageNr));
      var yStart = contentArea.Y;
      var yEnd = contentArea.Y + contentArea.Height;
      var xEnd = contentArea.X + contentArea.Width - (format.RightToLeft ?
                  format.GetLeftIndent(this.FieldInfos.displayPageNr) :
                  format.GetRightIndent(this.FieldInfos.displayPageNr));

      if (format.HasBorders)
      {
        var borders = format.Borders;
        var renderer = new BordersRenderer(borders);
        if (this.RenderInfo.FormatInfo.IsStarting)
          yStart += renderer.GetWidth(BorderType.Top);

        if (this.RenderInfo.FormatInfo.IsEnding)
          yEnd -= renderer.GetWidth(BorderType.Bottom);

        // Page-level paragraphs widen the area by the left and right border spacing.
        if (this.DocumentElement.ParentCollection.Container is HeaderFooter || this.DocumentElement.ParentCollection.Container is Section)
        {
          // If there are borders a paragraph, do not consider margins for
          // the shading area since the borders are rendered outside margins.
          xStart -= borders.Left.Space;
          xEnd += borders.Right.Space;
        }
      }

      return new Rectangle(xStart, yStart, xEnd - xStart, yEnd - yStart);
    }

    /// <summary>
    /// Shading extends above and below the area by the paragraph's extents; an empty shading draws
    /// nothing.
    /// </summary>
    private void RenderShading(DrawingContext drawingContext)
    {
      if (!this.DocumentElement.Format.HasShading)
        return;

      var area = this.GetShadingArea();
      var xStart = area.X;
      var yStart = area.Y;
      var width = area.Width;
      var height = area.Height;

      yStart -= this.DocumentElement.Format.ShadingExtentTop;
      height += this.DocumentElement.Format.ShadingExtentTop + this.DocumentElement.Format.ShadingExtentBottom;
      
      var shading = this.DocumentElement.Format.Shading;
      if (!shading.IsEmpty)
        drawingContext.DrawRectangle(shading, Pen.Empty, new Rect(xStart, yStart, width, height));
    }

    /// <summary>
    /// Draws paragraph borders around the shading area. Left and right borders lie outside the area
    /// and span its full height, including top and bottom widths. The top border is drawn only on
    /// the starting part and the bottom only on the ending part. Extents are added only on a side
    /// whose border is absent.
    /// </summary>
    private void RenderBorders(DrawingContext drawingContext)
    {
      var format = this.DocumentElement.Format;
      if (!format.HasBorders)
        return;

      var area = this.GetShadingArea();
      var xStart = area.X;
      var yStart = area.Y;
      var yEnd = area.Y + area.Height;
      var xEnd = area.X + area.Width;
      var borders = format.Borders;
      var renderer = new BordersRenderer(borders);
      
      var leftBorderWidth = renderer.GetWidth(BorderType.Left);
      var rightBorderWidth = renderer.GetWidth(BorderType.Right);
      var topBorderWidth = renderer.GetWidth(BorderType.Top);
      var bottomBorderWidth = renderer.GetWidth(BorderType.Bottom);
      var horizontalBorderWidth = renderer.GetWidth(BorderType.Horizontal);

      if (bottomBorderWidth == 0)
        yEnd += borders.BorderExtentBottom;

      if (topBorderWidth == 0)
        yStart -= borders.BorderExtentTop;

      if (leftBorderWidth > 0)
      {
        xStart -= leftBorderWidth;
        renderer.RenderVertically(drawingContext, BorderType.Left, xStart, yStart - topBorderWidth, yEnd - yStart + topBorderWidth + bottomBorderWidth);
      }

      if (rightBorderWidth > 0)
      {
        renderer.RenderVertically(drawingContext, BorderType.Right, xEnd, yStart - topBorderWidth, yEnd - yStart + topBorderWidth + bottomBorderWidth);
        // Widened after the right border is drawn, so top and bottom borders span both side
        // borders.
        xEnd += rightBorderWidth;
      }

      if (this.RenderInfo.FormatInfo.IsStarting && topBorderWidth > 0)
      {
        yStart -= topBorderWidth;
        renderer.RenderHorizontally(drawingContext, BorderType.Top, xStart, yStart, xEnd - xStart);
      }

      if (this.RenderInfo.FormatInfo.IsEnding && bottomBorderWidth > 0)
      {
        renderer.RenderHorizontally(drawingContext, BorderType.Bottom, xStart, yEnd, xEnd - xStart);
      }

      var paragraph = this.RenderInfo.DocumentElement.GetAncestor<Paragraph>();
      // The horizontal border is drawn at the top when the ancestor Paragraph found lies in the
      // same collection and is not its first element.
      if (horizontalBorderWidth > 0 && paragraph != null && this.RenderInfo.DocumentElement.ParentCollection.Contains(paragraph) && paragraph != this.RenderInfo.DocumentElement.ParentCollection.First)
        renderer.RenderHorizontally(drawingContext, BorderType.Horizontal, xStart, yStart, xEnd - xStart);
    }

    /// <summary>
    /// Width of a text leaf during rendering, mirroring RenderText: a carried-over blank at a later
    /// line's start counts 0 and other blanks use the justified gap. A soft hyphen counts only when
    /// it ends the line, and a non-breaking hyphen is measured as "-".
    /// </summary>
    internal double MeasureText(Text text)
    {
      if (this.IsBlank(text))
      {
        if (this.currentXPosition == this.StartXPosition && !this.isFirstLine && this.isFirstBlankFromPreviousEnd)
          // Blank at line start is not matter.
          return 0;

        if (this.CurrentFont.WhitespaceHasOutlines)
          return this.MeasureString(" ");
        
        return this.CurrentWordDistance;
      }

      if (IsSoftHyphen(text))
      {
        if (text == this.endLeaf)
          return this.MeasureString("-");

        return 0;
      }

      if (IsNonBreakingHyphen(text))
        return this.MeasureString("-");

      return this.MeasureString(text.Content);
    }

    internal double MeasureNumericField(NumericFieldBase numericField)
    {
      return this.MeasureString(this.GetFieldValue(numericField));
    }

    /// <summary>
    /// Floating drawings take no horizontal space.
    /// </summary>
    internal double MeasureDrawingObject(DrawingObject drawingObject)
    {
      if (!drawingObject.IsFloating)
        return this.CurrentInlineDrawing.RenderBounds.Width;

      return 0;
    }

    /// <summary>
    /// Measured width plus letter spacing per UTF-16 character, then scaled. For example, width 30
    /// with spacing 1 over 5 characters gives 35, and superscript scaling 0.6 turns that into 21.
    /// </summary>
    private double MeasureString(string word)
    {
      var win32Font = this.CurrentFont;
      var width = this.DocumentRenderer.MeasuringContext.MeasureString(word, win32Font).Width;
      var font = this.CurrentDomFont;

      width += font.Spacing * word.Length;

      width = this.AdjustScriptAndShrinkToFitWidth(win32Font, width, font);

      return width;
    }

    /// <summary>
    /// Applies the sub/superscript factor and the line's shrink-to-fit scale in the same way as the
    /// font adjustment used for drawing.
    /// </summary>
    private double AdjustScriptAndShrinkToFitWidth(Win32Font win32Font, double width, Font font)
    {
      if (font.Subscript || font.Superscript)
        width *= win32Font.SubSuperScaling;

      if (this.ShrinkToFit && this.currentFontScale != 1)
      {
        width *= this.currentFontScale;
      }

      return width;
    }

    /// <summary>
    /// Formats the list marker before the first line's content. isHandlingList keeps its widths out
    /// of the line and minimum widths. The marker width is the larger of its measured width and
    /// MinWidth. A centred marker pulls x back by half, a right-aligned marker resets x, and
    /// otherwise MinWidth moves x to start + width. Returns false when the marker needs a new area
    /// or reformatting.
    /// </summary>
    private bool FormatListItem()
    {
      var listItem = this.DocumentElement.ListItem;
      if (listItem != null)
      {
        this.isHandlingList = true;
        var oldLeaf = this.currentLeaf;
        this.currentLeaf = listItem.Elements.GetFirstLeaf();
        var oldPos = this.currentXPosition;
        while (this.currentLeaf != null)
        {
          var result = this.currentLeaf.Format(this);
          switch (result)
          {
            case FormatResult.NewLineBecauseOfFrame:
              if (this.currentVerticalInfo.IsDefault && this.DocumentElement.Format.Font != null)
              {
                this.currentVerticalInfo = this.CalcVerticalInfo(
                  FromDomFont(this.DocumentElement.Format.Font), false);
                var rectah = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height + this.BottomBorderOffset);
                if (rectah == null)
                  return false;
              }

              // A frame forces the marker one line lower; the same leaf is retried there.
              this.currentYPosition += this.currentVerticalInfo.Height;
              break;

            case FormatResult.NewArea:
            case FormatResult.NeedsReformatting:
              return false;

            default:
              this.currentLeaf = this.currentLeaf.GetNextLeaf();
              break;
          }
        }

        var width = Math.Max(this.currentXPosition - oldPos, listItem.MinWidth);
        switch (listItem.Alignment)
        {
          case ParagraphAlignment.Center:
            this.listItemWidth = width / 2;
            this.currentXPosition -= this.listItemWidth;
            break;

          case ParagraphAlignment.Right:
            this.listItemWidth = 0;
            this.currentXPosition = oldPos;
            break;

          default:
            this.listItemWidth = width;
            if (listItem.MinWidth > 0)
              this.currentXPosition = oldPos + width;
            break;
        }

        this.RenderInfo.FormatInfo.ListItemWidth = width;
        this.currentLeaf = oldLeaf;
        this.isHandlingList = false;
      }

      return true;
    }

    /// <summary>
    /// Draws the list marker at the start of the first line, shifting x back by half or all of the
    /// marker width for centred or right-aligned markers. In RTL the shift and drawing go the other
    /// way. With a minimum width, x then jumps to the start ± the full width, as in FormatListItem.
    /// </summary>
    private void RenderListItem(DrawingContext drawingContext)
    {
      var listItem = this.DocumentElement.ListItem;
      if (listItem != null)
      {
        this.isHandlingList = true;
        var oldLeaf = this.currentLeaf;
        this.currentLeaf = listItem.Elements.GetFirstLeaf();

        var listItemWidth = this.RenderInfo.FormatInfo.ListItemWidth;
        switch (listItem.Alignment)
        {
          case ParagraphAlignment.Center:

            if (this.DocumentElement.Format.RightToLeft)
            {
              this.currentXPosition += listItemWidth / 2;
            }
            else
            {
              this.currentXPosition -= listItemWidth / 2;
            }

            break;

          case ParagraphAlignment.Right:

            if (this.DocumentElement.Format.RightToLeft)
            {
              this.currentXPosition += listItemWidth;
            }
            else
            {
              this.currentXPosition -= listItemWidth;
            }

            break;
        }

        if (this.DocumentElement.Format.RightToLeft)
        {
          this.isRenderingRightToLeft = true;
        }

        var oldPos = this.currentXPosition;
        while (this.currentLeaf != null)
        {
          this.currentLeaf.Render(this, drawingContext);
          this.currentLeaf = this.currentLeaf.GetNextLeaf();
        }

        if (listItem.MinWidth > 0)
        {
          this.currentXPosition = oldPos + (this.isRenderingRightToLeft ? -listItemWidth : listItemWidth);
        }

        this.isRenderingRightToLeft = false;
        this.currentLeaf = oldLeaf;
        this.isHandlingList = false;
      }
    }

    /// <summary>
    /// Any special character ends the current word, so wrapping never moves back past it.
    /// </summary>
    internal FormatResult FormatCharacter(Character character)
    {
      // Reset word
      this.currentWordLeaf = null;

      switch (character.SymbolName)
      {
        case SymbolName.LineBreak:
          return this.FormatLineBreak();

        case SymbolName.Tab:
          return this.FormatTab(character);

        case SymbolName.CarriageReturn:
          return this.FormatCarriageReturn();

        default:
          throw new InvalidOperationException();
      }
    }

    /// <summary>
    /// Places one blank. A carried-over blank at the start of a later line is ignored, and a
    /// fitting blank advances x and becomes pending width. A blank past the right edge is marked as
    /// the last blank, so the next line ignores it if it starts there.
    /// </summary>
    private FormatResult FormatBlank()
    {
      // Reset word
      this.currentWordLeaf = null;

      // Screen resolution enanched space is bigger than normal space.
      // Check how it behaves with other devices.
      var spaceWidth = this.MeasureString(" ");
      var newVerticalInfo = this.CalcCurrentVerticalInfo(false);
      var paragraphRect = this.GetFormattingAreaFittingRect(newVerticalInfo.Height + this.BottomBorderOffset);
      if (paragraphRect == null)
        return FormatResult.NewArea;
      
      if (this.currentXPosition == this.StartXPosition && !this.isFirstLine && this.isFirstBlankFromPreviousEnd)
        return FormatResult.Ignore; //if at the beginning of line, then ignore

      if (!this.WrapText || spaceWidth + this.currentXPosition <=
          paragraphRect.X + paragraphRect.Width - this.RightIndent + this.Tolerance)
      {
        this.currentXPosition += spaceWidth;
        // A blank only raises the line height when the font draws whitespace or the document says
        // whitespace affects height.
        if (this.CurrentFont.WhitespaceHasOutlines || this.DocumentRenderer.Document.WhitespaceWithoutOutlinesAffectHeight)
        {
          this.currentVerticalInfo = newVerticalInfo;
        }

        this.SaveBlankWidth(spaceWidth);

        if (this.isMinMaxMode && !this.isHandlingList)
        {
          var indent = spaceWidth + this.GetMinWidthIndent();
          if (indent > this.minWidthWithIndent)
            this.minWidthWithIndent = indent;
        }

        return FormatResult.Continue;
      }

      this.isCurrentLastBlankAtEnd = true;
      return FormatResult.Continue;
    }

    /// <summary>
    /// If a hyphenation triggers, all elements after the last space are formatted char by char one at a time.
    /// A line break triggers once the line is filled. The last char is always a hyphenation char. 
    /// </summary>
    private FormatResult FormatSoftHyphen()
    {
      // Measures a "-" for the soft hyphen. Only the latest hyphen on the line keeps its width:
      // each new one subtracts the previous one's width, so at most one hyphen width remains in
      // the line.
      if (this.isHyphenating)
      {
        // Last char of hyphenation should be the hyphenation char.
        double oldWordWidth = this.currentWordWidth;
        double oldWordLineWidth = this.currentWordLineWidth;
        int oldWordBlankCount = this.currentWordBlankCount;
        var newLineResult = this.FormatWord("-");
        if (newLineResult == FormatResult.Continue)
        {
          var hyphenWidth = this.currentWordWidth - oldWordWidth;
          var hyphenLineWidth = this.currentWordLineWidth - oldWordLineWidth;
          var hyphenBlankCount = this.currentWordBlankCount - oldWordBlankCount;

          // Remove old hyphen measurement, so only the last hyphen is measured.
          this.currentXPosition -= this.lastSoftHyphenWidth;
          this.currentWordsWidth -= this.lastSoftHyphenWidth;
          this.currentLineWidth -= this.lastSoftHyphenLineWidth;

          this.lastSoftHyphenWidth = hyphenWidth;
          this.lastSoftHyphenLineWidth = hyphenLineWidth;
          this.lastSoftHyphenBlankCount = hyphenBlankCount;
          // Ends the word, so a later wrap moves only the fragment after this hyphen.
          this.currentWordLeaf = null;
        }

        return newLineResult;
      }

      // Outside hyphenation, a soft hyphen takes no space.
      return FormatResult.Continue;
    }

    /// <summary>
    /// A line break does nothing without wrapping, and starts a new line when there is no
    /// container. With floating drawings, it reports a frame-caused new line when the break
    /// position is blocked and no free place remains on the line.
    /// </summary>
    private FormatResult FormatLineBreak()
    {
      if (!this.WrapText)
        return FormatResult.Continue;

      if (this.floatingDrawingsContainer == null)
        return FormatResult.NewLine;

      var newVerticalInfo = this.CalcCurrentVerticalInfo(false);
      var paragraphRect = this.GetFormattingAreaFittingRect(newVerticalInfo.Height + this.BottomBorderOffset);
      if (paragraphRect == null)
        return FormatResult.NewArea;
      
      var rect = new Rect(this.currentXPosition, this.currentYPosition, 0, newVerticalInfo.Height);
      var hasFloatingDrawingInFormattedObj = this.floatingDrawingsContainer.DoesFit(ref rect, out double? availableXPos, out bool doesFitBelowFrame);
      if (hasFloatingDrawingInFormattedObj)
        return FormatResult.NewLine;

      if (doesFitBelowFrame)
        return FormatResult.NewLineBecauseOfFrame;

      Debug.Assert(availableXPos.HasValue);

      if (this.WrapText && !(availableXPos.Value <= paragraphRect.X + paragraphRect.Width - this.RightIndent + this.Tolerance))
      {
        if (!this.isFormattingFirstElementInLine || this.movingEmptyParagraph)
          return FormatResult.NewLineBecauseOfFrame;
      }

      return FormatResult.NewLine;
    }

    /// <summary>
    /// During formatting, the handler moves past the carriage return itself, since FormatElements
    /// does not advance for a NewLine result. During rendering, ReMeasureLine advances.
    /// </summary>
    private FormatResult FormatCarriageReturn()
    {
      if (this.phase != Phase.Rendering)
        this.currentLeaf = this.currentLeaf.GetNextLeaf();

      if (!this.WrapText)
        return FormatResult.Continue;

      return FormatResult.NewLine;
    }

    /// <summary>
    /// Dispatches blanks, soft hyphens and non-breaking hyphens to their own handlers and measures
    /// all other text as one word.
    /// </summary>
    internal FormatResult FormatText(Text text)
    {
      if (this.IsBlank(text))
        return this.FormatBlank();

      if (IsSoftHyphen(text))
        return this.FormatSoftHyphen();

      if (IsNonBreakingHyphen(text))
        return this.FormatWord("-");

      // Pieces created by BreakText or HandleNonFittingLine start a new word, so the line can wrap
      // at the split.
      if (text.IsBreakBefore)
        this.currentWordLeaf = null;

      return this.FormatWord(text.Content);
    }

    /// <summary>
    /// Splits a text leaf at the widest prefix that fits between x and the right indent, keeping
    /// surrogate pairs whole. The remainder becomes a new break-before Text right after. For
    /// example, "abcdef" at 5 per character with 17 available becomes "abc" and "def". Returns
    /// false when not even the first character fits.
    /// </summary>
    private bool BreakText(Text currentText, Rectangle rect)
    {
      var content = currentText.Content;
      var contentWidthToDraw = rect.X + rect.Width - this.RightIndent - this.currentXPosition;
      var i = 1;
      while (i <= content.Length)
      {
        var highSurrogate = char.IsHighSurrogate(content[i - 1]) ? 1 : 0;
        if (this.MeasureString(content.Substring(0, i + highSurrogate)) > contentWidthToDraw)
          break;

        i += highSurrogate;
        i++;
      }

      i--;
      if (i > 0)
      {
        currentText.ParentCollection.AddAfter(currentText, new Text(content.Substring(i), true));
        currentText.Content = content.Substring(0, i);
        return true;
      }

      return false;
    }

    /// <summary>
    /// Forces progress when a line could not place even its first leaf. Text is cut at the width of
    /// the line's fitting rect, and the line widths are set to the fitted prefix; an inline drawing
    /// sets them to its own width. The cursor then moves past the leaf, and Y drops by one line
    /// with the height reset.
    /// </summary>
    private void HandleNonFittingLine()
    {
      if (this.currentLeaf is Text currentText)
      {
        // Break current text immediately after it doesn't fit.
        var content = currentText.Content;
        var maxOriginalLineWidth = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height).Width;
        double currentWidth = 0;
        var i = 1;
        while (i <= content.Length)
        {
          var currWidth = this.MeasureString(content.Substring(0, i));
          if (currWidth > maxOriginalLineWidth)
          {
            // Mark wordsWidth/lineWidth to this point.
            this.currentWordsWidth = this.currentLineWidth = currentWidth;
            break;
          }

          currentWidth = currWidth;
          i++;
        }

        i--;
        if (i > 0)
        {
          currentText.ParentCollection.AddAfter(currentText, new Text(content.Substring(i), true));
          currentText.Content = content.Substring(0, i);
        }
      }
      else
      {
        var drawingObject = this.CurrentInlineDrawing;
        if (drawingObject != null)
        {
          this.currentWordsWidth = this.currentLineWidth = drawingObject.RenderBounds.Width;
        }
      }

      this.currentLeaf = this.currentLeaf.GetNextLeaf();
      this.currentWordLeaf = null;

      this.currentYPosition += this.currentVerticalInfo.Height;
      this.currentVerticalInfo = new VerticalLineInfo();
    }

    private bool StartNewLine()
    {
      // The floating drawings of the finished line can no longer be withdrawn by a NewArea.
      this.lineFloatingDrawings.Clear();
      this.tabOffsets = new List<TabOffset>();

      this.lastTab = null;
      this.lastTabPosition = 0;
      var rect = this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height + this.BottomBorderOffset);
      // The finished line, with any bottom border offset, must still fit at the current Y.
      if (rect == null)
        return false;

      this.isFirstLine = false;
      // isFirstLine is cleared first so LeftIndent uses later-line rules, and x is computed before
      // Y and the line height change.
      this.currentXPosition = this.StartXPosition;
      this.currentYPosition += this.currentVerticalInfo.Height;
      // The vertical info is kept when the paragraph has ended and there is no mark font, so the
      // last height carries over.
      if (this.currentLeaf != null || this.DocumentElement.Format.ParagraphMarkFont != null)
        this.currentVerticalInfo = new VerticalLineInfo();

      // Start new line where last word started.
      if (this.currentWordLeaf != null && this.currentWordLeaf != this.startLeaf)
      {
        this.currentLeaf = this.currentWordLeaf;
      }

      this.startLeaf = this.currentLeaf;
      this.currentWordLeaf = null;
      this.currentBlankCount = 0;
      this.currentWordsWidth = 0;
      this.currentLineWidth = 0;

      // Move last blank to next line if necessary
      this.isFirstBlankFromPreviousEnd = this.isCurrentLastBlankAtEnd;
      this.isCurrentLastBlankAtEnd = false;
      return true;
    }

    /// <summary>
    /// Stores the current line as a LineInfo and extends the content area by it. A frame-caused
    /// line with no content is stored with null start and end leaves and a freshly computed height.
    /// A line that could not hold its first leaf first calls HandleNonFittingLine, which cuts it so
    /// formatting always progresses.
    /// </summary>
    private void StoreLineInformation(bool newLineBecauseOfFrame)
    {
      var isSingleNewLine = newLineBecauseOfFrame && this.startLeaf == this.currentLeaf;
      if (isSingleNewLine)
      {
        this.currentVerticalInfo = new VerticalLineInfo();
        this.currentVerticalInfo = this.CalcCurrentVerticalInfo(false);
      }

      var blankWidth = this.PopSavedBlankWidth();

      var topBorderOffset = this.TopBorderOffset;
      // Determine previous, current and next rectangle for border offsets

      var contentArea = topBorderOffset > 0 ?
          this.formattingArea.GetFittingRect(this.formattingArea.Y, topBorderOffset) :
          this.RenderInfo.LayoutInfo.ContentArea;
      contentArea = contentArea == null ? this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height) : contentArea.Unite(this.GetFormattingAreaFittingRect(this.currentVerticalInfo.Height));

      var bottomBorderOffset = this.BottomBorderOffset;
      if (bottomBorderOffset > 0)
      {
        contentArea = contentArea.Unite(this.formattingArea.GetFittingRect(this.currentYPosition + this.currentVerticalInfo.Height, bottomBorderOffset));
      }

      // Captured before HandleNonFittingLine resets the vertical info.
      var currVerticalInfo = this.currentVerticalInfo;
      if (this.startLeaf != null && this.startLeaf == this.currentLeaf && !newLineBecauseOfFrame)
      {
        this.HandleNonFittingLine();
      }

      if (!newLineBecauseOfFrame)
      {
        if (this.RenderInfo.LayoutInfo.FilledContentYOffset == null)
        {
          var contentRectangle = this.RenderInfo.LayoutInfo.ContentArea;
          this.RenderInfo.LayoutInfo.FilledContentYOffset = contentRectangle != null ? contentRectangle.Height : 0;
        }
      }

      this.RenderInfo.LayoutInfo.ContentArea = contentArea;
      // GetLineEndLeaf runs after HandleNonFittingLine moved the cursor, and may subtract the
      // unfinished word's widths from the counters passed next.
      var lineInfo = new LineInfo(isSingleNewLine ? null : this.startLeaf, isSingleNewLine ? null : this.GetLineEndLeaf(),
        this.currentWordsWidth, this.currentLineWidth, this.currentBlankCount, currVerticalInfo, this.tabOffsets,
        this.reMeasureLine, this.lastTab, this.isFirstBlankFromPreviousEnd);
      this.RenderInfo.FormatInfo.AddLineInfo(lineInfo);

      if (lineInfo.endLeaf is Text endLeafText &&
          (IsSoftHyphen(endLeafText) || endLeafText.Content.Length > 0 && endLeafText.Content[endLeafText.Content.Length - 1] == '-'))
      {
        this.currentConsecutiveHyphenatedLineCount++;
      }
      else
      {
        this.currentConsecutiveHyphenatedLineCount = 0;
      }

      this.reMeasureLine = false;

      // A line holding only blanks contributes its blank width to the maximum width.
      var currentLineWidth = (lineInfo.lineWidth > 0 ? lineInfo.lineWidth : blankWidth) + this.GetLineIndent();
      if (currentLineWidth > this.maxLineWidthWithIndent)
        this.maxLineWidthWithIndent = currentLineWidth;

      if (!isSingleNewLine)
        this.shouldBePlacedInArea = false;
    }

    /// <summary>
    /// Gets the last element on the line or null if the line is empty.
    /// </summary>
    private ParagraphElementLeaf GetLineEndLeaf()
    {
      // A finished paragraph ends its line at its last leaf.
      if (this.currentLeaf == null)
      {
        return this.DocumentElement.Elements.GetLastLeaf();
      }

      // this is done to implement wordWrap
      if (this.currentWordLeaf != null && this.currentWordLeaf != this.startLeaf)
      {
        // If the word's first leaf failed, its width was never added, so nothing is subtracted.
        if (this.currentLeaf != this.currentWordLeaf)
        {
          this.currentWordsWidth -= this.currentWordWidth;
          this.currentLineWidth -= this.currentWordLineWidth;
          this.currentBlankCount -= this.currentWordBlankCount;
        }

        // The line ends before the wrapped word, which moves to the next line.
        return this.currentWordLeaf.GetPreviousLeaf();

      }
      return this.currentLeaf.GetPreviousLeaf();
    }

    private double TopBorderOffset
    {
      get
      {
        // Only the first line has a top border offset.
        if (!this.isFirstLine || !this.DocumentElement.Format.HasBorders)
          return 0;

        return new BordersRenderer(this.DocumentElement.Format.Borders).GetOffset(BorderType.Top);
      }
    }
    
    private bool IsLastVisibleLeaf
    {
      // Expects a current leaf; callers check for null first.
      get { return this.currentLeaf.GetNextLeaf() == null; }
    }

    private double BottomBorderOffset
    {
      get
      {
        // During formatting the bottom border counts once the last leaf is reached, and during
        // rendering on the last line.
        if (((this.phase == Phase.Formatting && (this.currentLeaf == null || this.IsLastVisibleLeaf ))
          || (this.phase == Phase.Rendering && this.isLastLine)) && this.DocumentElement.Format.HasBorders)
        {
          return new BordersRenderer(this.DocumentElement.Format.Borders).GetOffset(BorderType.Bottom);
        }

        return 0;
      }
    }

    /// <summary>
    /// Line height for the current font. With forced placement, a line that would not fit is cut to
    /// the remaining height, keeping its baseline.
    /// </summary>
    private VerticalLineInfo CalcCurrentVerticalInfo(bool includeCurrentElement)
    {
      var info = this.CalcVerticalInfo(this.CurrentFont, includeCurrentElement);

      if (this.shouldBePlacedInArea && this.formattingArea.GetFittingRect(this.currentYPosition, info.Height + this.BottomBorderOffset) == null)
        info = new VerticalLineInfo(this.formattingArea.Y - this.currentYPosition + this.formattingArea.Height - this.BottomBorderOffset, info.Baseline);

      return info;
    }
    
    /// <summary>
    /// With exact spacing, a line keeps the first height it got; otherwise it grows to the tallest
    /// font or inline drawing placed so far.
    /// </summary>
    private VerticalLineInfo CalcVerticalInfo(Win32Font font, bool includeCurrentElement)
    {
      return this.DocumentElement.Format.LineSpacingRule == LineSpacingRule.Exactly && this.currentVerticalInfo.Height != 0 ?
        this.currentVerticalInfo :
        VerticalLineInfo.Max(ParagraphRenderer.CalculateLineHeight(this.DocumentElement.Format, font, includeCurrentElement ? this.CurrentInlineDrawing : null), this.currentVerticalInfo);
    }

    /// <summary>
    /// Exact spacing scales a unit line; at-least spacing gives single spacing a minimum. Grid
    /// spacing snaps to the grid, and all other rules use multiple spacing.
    /// </summary>
    private static VerticalLineInfo CalculateLineHeight(ParagraphFormat paragraphFormat, Win32Font font, FormattedDrawingObject inlineDrawing)
    {
      switch (paragraphFormat.LineSpacingRule)
      {
        case LineSpacingRule.Exactly:
          return VerticalLineInfo.Exact(new VerticalLineInfo(1, ParagraphRenderer.DefaultAscent), paragraphFormat.LineSpacing);

        case LineSpacingRule.AtLeast:
          return VerticalLineInfo.AtLeast(ParagraphRenderer.CalculateMultipleLineHeight(font, inlineDrawing, 1), paragraphFormat.LineSpacing);

        case LineSpacingRule.Grid:
          return CalculateGridLineHeight(font, inlineDrawing, paragraphFormat.LineSpacing);

        default:
          return ParagraphRenderer.CalculateMultipleLineHeight(font, inlineDrawing, paragraphFormat.MultipleLineSpacing);
      }
    }

    /// <summary>
    /// Rounds the height up to a whole number of grid steps and centres the spare space around the
    /// ascent. For example, height 14, ascent 11 and grid 12 give 24 with baseline 11 + 13 / 2 =
    /// 17.5.
    /// </summary>
    private static VerticalLineInfo CalculateGridLineHeight(Win32Font font, FormattedDrawingObject inlineDrawing, double lineSpacing)
    {
      double height, ascent;
      // The font wins unless the inline drawing is at least as tall; a drawing's baseline is its
      // bottom.
      if (inlineDrawing == null || font.Height > inlineDrawing.RenderBounds.Height)
      {
        height = font.Height;
        ascent = font.Ascent;
      }
      else
      {
        height = ascent = inlineDrawing.RenderBounds.Height;
      }

      var newHeight = lineSpacing * Math.Ceiling(height / lineSpacing);
      return new VerticalLineInfo(newHeight, ascent + (newHeight - ascent) / 2);
    }

    private static VerticalLineInfo CalculateMultipleLineHeight(Win32Font font, FormattedDrawingObject inlineDrawing, double value)
    {
      VerticalLineInfo lineHeight;
      if (inlineDrawing == null)
      {
        lineHeight = VerticalLineInfo.Multiple(new VerticalLineInfo(font.Height, font.Ascent), value);
      }
      else if (value > 1)
      {
        var height = inlineDrawing.RenderBounds.Height;
        lineHeight = VerticalLineInfo.Multiple(new VerticalLineInfo(font.Height, font.Ascent), value);
        lineHeight = VerticalLineInfo.Max(lineHeight, new VerticalLineInfo(height, height));
      }
      else
      {
        // At spacing 1 or below, the amount by which the drawing is taller than the font is added
        // to both height and baseline.
        var height = font.Height;
        lineHeight = VerticalLineInfo.Multiple(new VerticalLineInfo(height, height), value);
        var description = inlineDrawing.RenderBounds.Height - height;
        if (description > 0)
          lineHeight = new VerticalLineInfo(lineHeight.Height + description, lineHeight.Baseline + description);
      }

      return lineHeight;
    }

    /// <summary>
    /// Gets the available Rectangle for the current line for the specified line height.
    /// </summary>
    private Rectangle GetFormattingAreaFittingRect(double height)
    {
      // With forced placement, the remaining area below Y is returned even if too short, so the
      // paragraph's first line is always placed.
      var available = this.formattingArea.GetFittingRect(this.currentYPosition, height);
      if (available == null && this.shouldBePlacedInArea)
      {
        available = new Rectangle(this.formattingArea.X, this.currentYPosition,
          this.formattingArea.Width,
          this.formattingArea.Y + this.formattingArea.Height - this.currentYPosition);
      }

      return available;
    }

    /// <summary>
    /// The paragraph's font, or the document default when the paragraph has none.
    /// </summary>
    private Font DefaultDomFont => this.DocumentElement.Format.Font ?? this.DocumentRenderer.Document.DefaultFont;

    /// <summary>
    /// Converted once and reused for the underline offset calculation.
    /// </summary>
    private Win32Font DefaultFont
    {
      get
      {
        if (this.cachedDefaultFont == null)
          this.cachedDefaultFont = this.FromDomFont(this.DefaultDomFont);

        return this.cachedDefaultFont;
      }
    }

    // Returns the current DOM font, cached as long as the parent of the current
    // leaf doesn't change.
    private Font CurrentDomFont
    {
      // Resolves the font on every access; a different result also invalidates the Win32 font
      // cache.
      get
      {
        var resolvedFont = this.ResolveCurrentDomFont();
        if (resolvedFont != this.cachedCurrentDomFont)
        {
          this.cachedCurrentFont = null;
          this.cachedCurrentDomFont = resolvedFont;
        }

        return this.cachedCurrentDomFont;
      }
    }

    // Returns the current Win32 font, cached as long as the DOM font is also cached.
    private Win32Font CurrentFont
    {
      // Converts again only when nothing is cached or the resolved DOM font changed.
      get
      {
        var resolvedFont = this.ResolveCurrentDomFont();
        if (this.cachedCurrentFont == null || resolvedFont != this.cachedCurrentDomFont)
          this.cachedCurrentFont = this.ResolveCurrentFont();

        return this.cachedCurrentFont;
      }
    }

    /// <summary>
    /// A leaf inside formatted text uses that text's font. Otherwise, non-drawing leaves take the
    /// nearest formatted text before them, then after them, except that a line break only looks
    /// back. The fallback is the paragraph's font, then the document default.
    /// </summary>
    private Font ResolveCurrentDomFont()
    {
      if (this.currentLeaf != null)
      {
        if (this.currentLeaf.ParentCollection.Container is FormattedText textHolder)
          return textHolder.Font;

        if (!(this.currentLeaf is DrawingObject))
        {
          var prefix = this.currentLeaf.Previous;
          while (prefix != null)
          {
            if (prefix is FormattedText holder)
              return holder.Font;

            prefix = prefix.Previous;
          }

          if (!(this.currentLeaf is Character prefixCharacter && prefixCharacter.SymbolName == SymbolName.LineBreak))
          {
            prefix = this.currentLeaf.Next;
            while (prefix != null)
            {
              if (prefix is FormattedText holder)
                return holder.Font;

              prefix = prefix.Next;
            }
          }
        }
      }

      return this.DocumentElement.Format.Font ?? this.DocumentRenderer.Document.DefaultFont;
    }

    private Win32Font ResolveCurrentFont()
    {
      return this.FromDomFont(this.CurrentDomFont);
    }

    private Win32Font FromDomFont(Font font)
    {
      return FontHandler.FontToWin32Font(font, this.DocumentRenderer.TypefaceCache);
    }

    /// <summary>
    /// Draws strike bars in the current colour, scaling the font descriptor's position and size by
    /// line spacing over cell spacing. A double strikeout places one bar a bar's height above and
    /// one below the single-bar position.
    /// </summary>
    private void RenderStrikeout(DrawingContext drawingContext, double width)
    {
      double sizing = this.CurrentFont.LineSpacing / this.CurrentFont.CellLineSpacing;
      double strikeoutPosition = sizing * this.CurrentFont.FontDescriptor.StrikeoutPosition;
      double strikeoutSize = sizing * this.CurrentFont.FontDescriptor.StrikeoutSize;

      if ((this.CurrentFont.Style & Win32FontStyle.Strikeout) != 0)
      {
        drawingContext.DrawRectangle(this.CurrentColor, Pen.Empty, new Rect(this.currentXPosition, this.CurrentBaselinePosition - strikeoutPosition, width, strikeoutSize));
      }
      else if ((this.CurrentFont.Style & Win32FontStyle.DoubleStrikeout) != 0)
      {
        drawingContext.DrawRectangle(this.CurrentColor, Pen.Empty, new Rect(this.currentXPosition, this.CurrentBaselinePosition - strikeoutPosition - strikeoutSize, width, strikeoutSize));
        drawingContext.DrawRectangle(this.CurrentColor, Pen.Empty, new Rect(this.currentXPosition, this.CurrentBaselinePosition - strikeoutPosition + strikeoutSize, width, strikeoutSize));
      }
    }

    /// <summary>
    /// Scans all remaining leaves of the paragraph for one that can be underlined.
    /// </summary>
    private bool HasContentInLineAfterCurrent()
    {
      var current = this.currentLeaf;
      while ((current = current.GetNextLeaf()) != null)
      {
        if (SupportsUnderline(current)) 
          return true;
      }

      return false;
    }

    /// <summary>
    /// Non-whitespace text, tabs and drawings can carry an underline.
    /// </summary>
    private static bool SupportsUnderline(ParagraphElementLeaf leaf)
    {
      if (leaf is Text text)
        return !Util.IsWhitespace(text.Content);

      if (leaf is Character character)
        return character.SymbolName == SymbolName.Tab;

      return leaf is DrawingObject;
    }

    /// <summary>
    /// Computes the answer at most once per RenderUnderline call through the nullable ref; words
    /// are never skipped.
    /// </summary>
    private bool SkipUnderline(ref bool? value, bool isWord)
    {
      if (!value.HasValue)
        value = !isWord && !this.HasContentInLineAfterCurrent();

      return value.Value;
    }

    /// <summary>
    /// Keeps one open underline segment while the pen stays the same. The segment closes when the
    /// pen or double flag changes, when the element ends the line, and at trailing whitespace with
    /// nothing visible after it. A new segment starts at the element's near edge, and closing uses
    /// its far edge.
    /// </summary>
    private void RenderUnderline(DrawingContext drawingContext, double width, bool isWord)
    {
      bool? hasNoContent = null;
      var underlinePen = this.GetUnderlinePen(isWord, out bool isDoubleLine, out double verticalOffset);

      // Existing underline needs closing
      if (!underlinePen.Equals(this.currentUnderlinePen) || isDoubleLine != this.currentUnderlineIsDouble)
      {
        if (!this.currentUnderlinePen.IsEmpty)
          this.EndUnderline(drawingContext, this.currentXPosition);

        // Underline needs opening
        if (!underlinePen.IsEmpty && (isWord || SupportsUnderline(this.currentLeaf) || !this.SkipUnderline(ref hasNoContent, isWord)))
        {
          this.StartUnderline();
          this.currentUnderlinePen = underlinePen;
          this.currentUnderlineIsDouble = isDoubleLine;
          this.currentUnderlineYOffset = verticalOffset;
        }
      }

      // Close underline if needed
      if (!this.currentUnderlinePen.IsEmpty &&
          (this.currentLeaf == this.endLeaf || this.SkipUnderline(ref hasNoContent, isWord)))
        this.EndUnderline(drawingContext, this.isRenderingRightToLeft ?
          this.currentXPosition - width : this.currentXPosition + width);
    }

    /// <summary>
    /// No pen for no underline, or for non-words in words-only mode. The offset below the baseline
    /// is 0.55 of the default font's cell descent scaled to this line's baseline. For example,
    /// baseline 12, cell ascent 10 and descent 3 give 3.6 and an offset of 1.98. Thickness is size
    /// / 16, or size / 8 for dotted.
    /// </summary>
    private Pen GetUnderlinePen(bool isWord, out bool isDoubleLine, out double verticalOffset)
    {
      isDoubleLine = false;
      verticalOffset = 0;
      var font = this.CurrentDomFont;

      var underlineType = font.Underline;
      if (underlineType == Underline.None)
        return Pen.Empty;

      if (underlineType == Underline.Words && !isWord)
        return Pen.Empty;

      isDoubleLine = underlineType == Underline.Double;

      // Calculate vertical offset for the underline. It is calculated
      // from the baseline of the default font.
      double lineDescent;
      var defaultFont = this.DefaultFont;
      lineDescent = defaultFont.CellDescent * this.currentVerticalInfo.Baseline / defaultFont.CellAscent;

      verticalOffset = 0.55 * lineDescent;
      return new Pen(font.UnderlineColor, font.Size / (underlineType == Underline.Dotted ? 8 : 16), PenLineCap.Flat,
        PenLineJoin.Miter, 10, DashStyles.Underline[(int)underlineType]);
    }

    private void StartUnderline()
    {
      // The start x and baseline are fixed when the segment opens, so later font changes on the
      // segment do not move it.
      this.currentUnderlineXStart = this.currentXPosition;
      this.currentUnderlineBaselinePosition = this.CurrentBaselinePosition;
    }

    /// <summary>
    /// Draws the open segment up to xEnd, with double lines one pen width above and below, then
    /// clears the pen so the next RenderUnderline can open a new segment.
    /// </summary>
    private void EndUnderline(DrawingContext drawingContext, double xEnd)
    {
      var underlinePosition = currentUnderlineBaselinePosition;

      // Add vertical offset for the underline. The offset is calculated from
      // the baseline of the default font.
      underlinePosition += currentUnderlineYOffset;

      if (currentUnderlineIsDouble)
      {
        drawingContext.DrawLine(currentUnderlinePen, new Point(currentUnderlineXStart, underlinePosition - currentUnderlinePen.Width),
                new Point(xEnd, underlinePosition - currentUnderlinePen.Width));
        drawingContext.DrawLine(currentUnderlinePen, new Point(currentUnderlineXStart, underlinePosition + currentUnderlinePen.Width),
                new Point(xEnd, underlinePosition + currentUnderlinePen.Width));
      }
      else
        drawingContext.DrawLine(currentUnderlinePen, new Point(currentUnderlineXStart, underlinePosition),
                new Point(xEnd, underlinePosition));

      currentUnderlinePen = Pen.Empty;
      currentUnderlineIsDouble = false;
      currentUnderlineYOffset = 0;
    }

    /// <summary>
    /// Formats each inline drawing once per renderer at the formatting area's size and caches it by
    /// drawing object. The cache is handed to rendering through FormatInfo.InlineDrawings. Floating
    /// drawings and non-drawing leaves give null.
    /// </summary>
    private FormattedDrawingObject CurrentInlineDrawing
    {
      get
      {
        var dobj = this.currentLeaf as DrawingObject;
        if (dobj == null || dobj.IsFloating)
          return null;

        FormattedDrawingObject formattedObj = null;
        if (this.inlineDrawings == null)
          this.inlineDrawings = new Dictionary<DrawingObject, FormattedDrawingObject>();
        else
          this.inlineDrawings.TryGetValue(dobj, out formattedObj);

        if (formattedObj == null)
        {
          this.inlineDrawings.Add(dobj, formattedObj = FormattedDrawingObject.Format(dobj, this.DocumentRenderer, this.FieldInfos, this.RenderInfo.FormatInfo.ChildPreviousRenderInfo, new Rect(0, 0, this.formattingArea.Width, this.formattingArea.Height), this.isMinMaxMode));
        }

        return formattedObj;
      }
    }

    private double GetMinWidthIndent()
    {
      //either left indent and first line indent if first line 
      //  or left indent and right indent if not because left indent and right indent are in effect all lines
      if (this.isFirstLine && this.minWidthWithIndent == 0 /* first element */)
        return this.LeftIndent + this.RightIndent + this.listItemWidth; //it is same with getting contentArea.width

      return this.DocumentElement.Format.GetLeftIndent(this.FieldInfos.displayPageNr) + this.DocumentElement.Format.GetRightIndent(this.FieldInfos.displayPageNr);
    }

    /// <summary>
    /// Indents of the current line, with the list marker width on the first line; used for the
    /// widest line reported in min/max mode.
    /// </summary>
    private double GetLineIndent()
    {
      return this.LeftIndent + this.RightIndent + (this.isFirstLine ? this.listItemWidth : 0);
    }

    #endregion

    /// <summary>
    /// The phase decides how StartXPosition, justification, IgnoreHorizontalGrowth and carriage
    /// return handling behave.
    /// </summary>
    private enum Phase
    {
      Formatting,
      Rendering
    }

    /// <summary>
    /// 1 means no shrink; RenderLine sets it per line.
    /// </summary>
    private double currentFontScale = 1;
    /// <summary>
    /// Word counters cover only the unfinished word, so a wrap or hyphenation can take it back off
    /// the line.
    /// </summary>
    private double currentWordWidth;
    private double currentWordLineWidth;
    private int currentWordBlankCount;
    private bool isFormattingFirstWordInLine;
    /// <summary>
    /// Run of hyphenated lines compared with the hyphenator's ConsecutiveHyphensLimit.
    /// </summary>
    private int currentConsecutiveHyphenatedLineCount;
    /// <summary>
    /// Set once an element jumped past a floating drawing on this line, which disables hyphenation
    /// until the next line.
    /// </summary>
    private bool isAnyElementInLineMovedBecauseOfFloatingDrawing;
    /// <summary>
    /// Set while a word is re-formatted piece by piece, so hyphenation is not started again inside
    /// it.
    /// </summary>
    private bool isHyphenating;
    private double lastSoftHyphenWidth;
    private double lastSoftHyphenLineWidth;
    private int lastSoftHyphenBlankCount;
    private Phase phase;
    private bool addLineNumbers;
    private bool isLineNumberRightToLeft;
    private double lineNumberDistanceFromText;
    private int lineNumberCountBy;
    private bool isPageLevel;
    private bool movingEmptyParagraph;
    /// <summary>
    /// Width of words and tabs only, without blanks; justification divides the remaining width
    /// among blanks.
    /// </summary>
    private double currentWordsWidth;
    private int currentBlankCount;
    /// <summary>
    /// Words plus committed blanks and tab jumps; used for alignment and shrink-to-fit.
    /// </summary>
    private double currentLineWidth;
    private bool isFirstLine;
    private bool isLastLine;
    private VerticalLineInfo currentVerticalInfo;
    private Area formattingArea;
    private double currentYPosition;
    private double currentXPosition;
    private ParagraphElementLeaf currentLeaf;
    private ParagraphElementLeaf startLeaf;
    private ParagraphElementLeaf endLeaf;
    /// <summary>
    /// Marks the line being formatted for ReMeasureLine; cleared once the line is stored.
    /// </summary>
    private bool reMeasureLine;
    private bool isReMeasuringLine;
    /// <summary>
    /// Widest single word-like element, reported as the layout's minimum width.
    /// </summary>
    private double minWidth;
    private IDictionary<DrawingObject, FormattedDrawingObject> inlineDrawings;
    /// <summary>
    /// Tab jumps of the current line in order; stored with the line and consumed by NextTabOffset.
    /// </summary>
    private IList<TabOffset> tabOffsets;

    /// <summary>
    /// It contains last tab character in the line.
    /// Last tab check is skipped if this is null.
    /// This is used especially to check if blanks are
    /// before last tab in justified text.
    /// <remarks>If it's false, blanks can't be rendered after last tab char.</remarks>
    /// </summary>
    private Character lastTab;
    /// <summary>
    /// Is true if last tab character is passed and justification can be used with blanks.
    /// </summary>
    private bool lastTabPassed;
    /// <summary>
    /// X after the line's last tab during rendering; 0 means the line has not passed one.
    /// </summary>
    private double lastTabPosition;
    private bool clipLines;
    private bool isMinMaxMode;
    private double listItemWidth;
    private double minWidthWithIndent;
    private double maxLineWidthWithIndent;

    /// <summary>
    /// Is formatting first character in line? It means that character fit the line or it fits because it's forced to fit.
    /// </summary>
    private bool isFormattingFirstElementInLine;
    /// <summary>
    /// Used to prevent some items to have higher min width.
    /// </summary>
    private bool isHandlingList;
    /// <summary>
    /// Whether the blank at the start of this line overflowed from the previous line and should be
    /// ignored.
    /// </summary>
    private bool isFirstBlankFromPreviousEnd;
    private bool isCurrentLastBlankAtEnd;
    /// <summary>
    /// When true, drawing moves x leftwards and elements are drawn ending at x.
    /// </summary>
    private bool isRenderingRightToLeft;
    private bool isProbingAfterTab;

    private IFloatingDrawingsContainer floatingDrawingsContainer;
    /// <summary>
    /// Drawings placed on the current line, withdrawn again when the line moves to a new area.
    /// </summary>
    private List<FormattedDrawingObject> lineFloatingDrawings = new List<FormattedDrawingObject>();
    private int currentPage;
    /// <summary>
    /// True while ProbeAfterTab formats ahead; floating drawings then take no place.
    /// </summary>
    private bool probe;
    /// <summary>
    /// Index of the next TabOffset to consume on the line being rendered.
    /// </summary>
    private int tabIdx;

    private Hyperlink currentHyperlink;
    private Rect hyperlinkRect;
    // Uncommited width during a format with non-black spacing
    
    private double savedBlankWidth;
    /// <summary>
    /// Width of the most recent single blank, the divisor for converting pending width into a blank
    /// count.
    /// </summary>
    private double lastBlankWidth;

    /// <summary>
    /// A run of consecutive leaves drawn in one direction, with their count and total width.
    /// </summary>
    private class BidiGroup
    {
      /// <summary>
      /// Number of elements in the group.
      /// </summary>
      public int ElementCount { get; set; }

      /// <summary>
      /// Width of the elements in the group.
      /// </summary>
      public double Width { get; set; }

      /// <summary>
      /// RTL group
      /// </summary>
      public bool RightToLeft { get; }

      public BidiGroup(bool rightToLeft)
      {
        RightToLeft = rightToLeft;
      }

      /// <summary>
      /// Adds one element's count and width; the group's direction is fixed at construction.
      /// </summary>
      public void Add(BidiElement element)
      {
        this.ElementCount++;
        this.Width += element.Width;
      }
    }

    /// <summary>
    /// One leaf of a line with its bidi class and the width measured for rendering.
    /// </summary>
    private class BidiElement
    {
      /// <summary>
      /// BiDi class of the element.
      /// </summary>
      public BidiClass BidiClass { get; }

      /// <summary>
      /// Width of the element.
      /// </summary>
      public double Width { get; }

      /// <summary>
      /// Leaf of the element.
      /// </summary>
      public ParagraphElementLeaf Leaf { get; }

      public BidiElement(BidiClass bidiClass, double width, ParagraphElementLeaf leaf)
      {
        BidiClass = bidiClass;
        Width = width;
        Leaf = leaf;
      }
    }

    /// <summary>
    /// Cache for the current DOM font that properly gets invalidated by
    /// checking if the current leaf changed (since its parent determines
    /// the current font).
    /// </summary>
    private Font cachedCurrentDomFont;
    /// <summary>
    /// Cache for the current Win32 font. It's dependent on the current DOM
    /// font (that's what this cache is derived from), so use the current DOM font
    /// property to check whether this cache is still valid.
    /// </summary>
    private Win32Font cachedCurrentFont;
    /// <summary>
    /// Cache for the default DOM font from the document renderer.
    /// </summary>
    private Win32Font cachedDefaultFont;

    private Pen currentUnderlinePen; // Last rendered pen
    private bool currentUnderlineIsDouble; // Last rendered double flag
    private double currentUnderlineYOffset; // Last rendered Y offset
    /// <summary>
    /// X where the open underline segment began.
    /// </summary>
    private double currentUnderlineXStart;
    /// <summary>
    /// Baseline Y captured when the segment opened; the vertical offset is added on closing.
    /// </summary>
    private double currentUnderlineBaselinePosition;

    /// <summary>
    /// Represents the format result used in this renderer.
    /// </summary>
    public enum FormatResult
    {
      /// <summary>
      /// Ignore result.
      /// </summary>
      Ignore,

      /// <summary>
      /// Continue corresponds to normal text.
      /// </summary>
      Continue,

      /// <summary>
      /// NewLine - Used for to indicate new line (like \n ) 
      /// or to indicate suggestion for hyphenation / word wrap 
      /// (in this case the text that causes wrapping should be written newly to the
      /// next line.
      /// </summary>
      NewLine,

      /// <summary>
      /// New line because the element does not fit beside a floating drawing.
      /// </summary>
      NewLineBecauseOfFrame,

      /// <summary>
      /// New Area
      /// </summary>
      NewArea,

      /// <summary>
      /// A floating drawing placed in this pass moved content above or beside the current line;
      /// FormatElements flags the format info and stops.
      /// </summary>
      NeedsReformatting,
    }
  }
}
