namespace External.Rendering.DocumentObjectModel
{
    using System;

    using External.Drawing;

    /// <summary>
    /// Represents formatting information for a paragraph.
    /// </summary>
    internal sealed class ParagraphFormat : Freezable, IEquatable<ParagraphFormat>
    {
        #region Properties

        /// <summary>
        /// Gets or sets the indentation of the first line of the paragraph.
        /// </summary>
        public Unit FirstLineIndent { get; set; }

        /// <summary>
        /// Gets or sets the indentation of the paragraph.
        /// </summary>
        public Unit LeftIndent { get; set; }

        /// <summary>
        /// Gets or sets the right indentation of the paragraph.
        /// </summary>
        public Unit RightIndent { get; set; }

        /// <summary>
        /// Gets or sets the horizontal alignment of the paragraph text.
        /// </summary>
        public ParagraphAlignment Alignment { get; set; }

        /// <summary>
        /// Gets or sets a value specifying whether a line ended by a line break needs to be justified
        /// in case of justified alignment.
        /// </summary>
        public bool JustifyBreakedLine { get; set; }

        /// <summary>
        /// Gets or sets a value specifying whether last line of the paragraph needs to be justified
        /// in case of justified alignment.
        /// </summary>
        public bool JustifyLastLine { get; set; }

        /// <summary>
        /// Gets or sets a value specifying whether the text needs to be wraped
        /// in a table cell. Always true for paragraphs that are not in a table.
        /// </summary>
        public bool WrapText { get; set; }

        /// <summary>
        /// Gets or sets a value specifying whether the text needs to be fitted
        /// in a table cell. Always true for paragraphs that are not in a table.
        /// </summary>
        public bool ShrinkToFit { get; set; }

        /// <summary>
        /// Gets or sets the border of the paragraph.
        /// </summary>
        public Borders Borders
        {
            // Returns the stored instance itself, so changes made through the getter affect this
            // format directly.
            get { return this.borders; }
            set
            {
                // The setter adopts the assigned object by pointing its parent at this format;
                // null clears the borders and makes HasBorders false.
                this.borders = value;
                if (this.borders != null)
                    this.borders.parent = this;
            }
        }
        Borders borders;

        /// <summary>
        /// Gets a value indicating whether the paragraph has borders.
        /// </summary>
        public bool HasBorders
        {
            // Only presence is tested, so an assigned Borders object counts even if it draws
            // nothing.
            get { return this.borders != null; }
        }

        /// <summary>
        /// Gets or sets the font of the paragraph.
        /// </summary>
        public Font Font
        {
            get { return this.font; }
            set
            {
                // As with Borders, the assigned font is re-parented to this format, so one Font
                // instance should not be shared between two formats.
                this.font = value;
                if (this.font != null)
                    this.font.parent = this;
            }
        }
        Font font;

        /// <summary>
        /// Gets or sets a value which defines if a paragraph should be kept in one page. This property could be ignored
        /// by a renderer in case of the paragraph could not be kept in a page.
        /// </summary>
        public bool KeepTogether { get; set; }

        /// <summary>
        /// Gets or sets a value which defines if a paragraph should be kept on one page with the next paragraph.
        /// </summary>
        public bool KeepWithNext { get; set; }

        /// <summary>
        /// Gets or sets the space inserted between lines.
        /// </summary>
        public Unit LineSpacing { get; set; }

        /// <summary>
        /// Gets or sets the spacing rule between lines of the paragraph.
        /// </summary>
        public LineSpacingRule LineSpacingRule { get; set; }

        /// <summary>
        /// Gets or sets the outline level of the paragraph.
        /// </summary>
        public OutlineLevel OutlineLevel { get; set; }

        /// <summary>
        /// Gets or sets a value which defines if a paragraph should be started at the new page.
        /// </summary>
        public bool PageBreakBefore { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the indentation is mirrored on a page basis.
        /// </summary>
        public bool MirrorIndents { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the paragraph needs to be placed into drop cap container.
        /// </summary>
        public bool TextFrameContainer { get; set; }

        /// <summary>
        /// Gets or sets a shading color object.
        /// </summary>
        public Color Shading
        {
            // Returns the stored Color object, which may be null when no shading was assigned.
            get { return this.shading; }
            set
            {
                // Assigning re-parents the color to this format; null removes shading entirely.
                this.shading = value;
                if (this.shading != null)
                    this.shading.parent = this;
            }
        }
        Color shading;

        /// <summary>
        /// Gets a value indicating whether the paragraph has shading color by checking shading color
        /// and its visibility.
        /// </summary>
        public bool HasShading
        {
            // Both conditions are required: a color that exists but is not visible reports no
            // shading.
            get { return this.shading != null && this.shading.Visible; }
        }

        /// <summary>
        /// Gets or sets the space inserted after paragraph.
        /// </summary>
        public Unit SpaceAfter { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether to automatically add space after paragraph.
        /// </summary>
        public bool SpaceAfterAuto { get; set; }

        /// <summary>
        /// Gets or sets the space inserted before paragraph.
        /// </summary>
        public Unit SpaceBefore { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether to automatically add space before paragraph.
        /// </summary>
        public bool SpaceBeforeAuto { get; set; }

        /// <summary>
        /// Gets or sets the tab stops of a paragraph.
        /// </summary>
        public TabStops TabStops
        {
            get { return this.tabStops; }
            set
            {
                this.tabStops = value;
                // The tab stop collection is re-parented to this format on assignment; null leaves
                // the paragraph with no tab stops.
                if (this.tabStops != null)
                    this.tabStops.parent = this;
            }
        }
        TabStops tabStops;

        /// <summary>
        /// Gets or sets a value indicating whether widow and orphan lines are prevented.
        /// </summary>
        public bool WidowControl { get; set; }

        /// <summary>
        /// The page number is not used here; the plain RightIndent is returned for every page, even
        /// when MirrorIndents is set.
        /// </summary>
        internal Unit GetRightIndent(int displayPageNumber)
        {
            return RightIndent;
        }

        /// <summary>
        /// As with GetRightIndent, the page number is ignored and LeftIndent is returned unchanged.
        /// </summary>
        internal Unit GetLeftIndent(int displayPageNumber)
        {
            return LeftIndent;
        }
        #endregion

        #region Methods
        /// <summary>
        /// Checks the model type equality of a paragraph format.
        /// </summary>
        public override bool Equals(object obj)
        {
            // Any object that is not a ParagraphFormat, including null, becomes null here and so
            // compares unequal.
            return Equals(obj as ParagraphFormat);
        }

        /// <summary>
        /// Checks the model type equality of a paragraph format.
        /// </summary>
        public bool Equals(ParagraphFormat other)
        {
            // A null argument is never equal, even when this format has every property at its
            // default.
            if (other == null)
                return false;

            // Reference members count as equal only when both sides are null or both are non-null
            // and equal, so one null and one set object always differ.
            return this.FirstLineIndent == other.FirstLineIndent &&
                   this.LeftIndent == other.LeftIndent &&
                   this.RightIndent == other.RightIndent &&
                   this.Alignment == other.Alignment &&
                   this.JustifyBreakedLine == other.JustifyBreakedLine &&
                   this.JustifyLastLine == other.JustifyLastLine &&
                   this.WrapText == other.WrapText &&
                   this.ShrinkToFit == other.ShrinkToFit &&
                   ((this.Borders != null && other.Borders != null && this.Borders.Equals(other.Borders)) || (this.Borders == null && other.Borders == null)) &&
                   ((this.Font != null && other.Font != null && this.Font.Equals(other.Font)) || (this.Font == null && other.Font == null)) &&
                   this.LineSpacing == other.LineSpacing &&
                   this.LineSpacingRule == other.LineSpacingRule &&
                   this.OutlineLevel == other.OutlineLevel &&
                   this.PageBreakBefore == other.PageBreakBefore &&
                   this.MirrorIndents == other.MirrorIndents &&
                   ((this.Shading != null && other.Shading != null && this.Shading.Equals(other.Shading)) || (this.Shading == null && other.Shading == null)) &&
                   this.TextFrameContainer == other.TextFrameContainer &&
                   this.SpaceAfter == other.SpaceAfter &&
                   this.SpaceAfterAuto == other.SpaceAfterAuto &&
                   this.SpaceBefore == other.SpaceBefore &&
                   this.SpaceBeforeAuto == other.SpaceBeforeAuto &&
                   ((this.TabStops != null && other.TabStops != null && this.TabStops.Equals(other.TabStops)) || (this.TabStops == null && other.TabStops == null)) &&
                   this.WidowControl == other.WidowControl;
        }

        /// <summary>
        /// Gets the hash code for this instance.
        /// </summary>
        public override int GetHashCode()
        {
            // Hashing uses a subset of the compared fields, so equal formats hash alike.
            unchecked
            {
                int hash = 17;
                hash = hash * 31 + this.Alignment.GetHashCode();
                hash = hash * 31 + this.LineSpacingRule.GetHashCode();
                hash = hash * 31 + this.OutlineLevel.GetHashCode();
                hash = hash * 31 + this.JustifyBreakedLine.GetHashCode();
                hash = hash * 31 + this.JustifyLastLine.GetHashCode();
                hash = hash * 31 + this.WrapText.GetHashCode();
                hash = hash * 31 + this.ShrinkToFit.GetHashCode();
                hash = hash * 31 + this.PageBreakBefore.GetHashCode();
                hash = hash * 31 + this.MirrorIndents.GetHashCode();
                hash = hash * 31 + this.TextFrameContainer.GetHashCode();
                hash = hash * 31 + this.SpaceAfterAuto.GetHashCode();
                hash = hash * 31 + this.SpaceBeforeAuto.GetHashCode();
                hash = hash * 31 + this.WidowControl.GetHashCode();
                hash = hash * 31 + (this.Borders != null).GetHashCode();
                hash = hash * 31 + (this.Font != null).GetHashCode();
                hash = hash * 31 + (this.Shading != null).GetHashCode();
                hash = hash * 31 + (this.TabStops != null).GetHashCode();
                return hash;
            }
        }
        #endregion
    }
}
