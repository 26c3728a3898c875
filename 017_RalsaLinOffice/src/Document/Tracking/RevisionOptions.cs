using System;

namespace RalsaLin.Office.Document.Tracking
{
    /// <summary>
    /// This class specifies the revision options for a document.
    /// </summary>
    public class RevisionOptions
    {
        /// <summary>
        /// To initialize a new instance of this type.
        /// </summary>
        public RevisionOptions()
        {
        }

        /// <summary>
        /// Gets or sets the revision types to show.
        /// </summary>
        public ShowRevisionType ShowRevisions { get; set; }

        /// <summary>
        /// ShowRevisions is a flag set; each property tests a single bit, and the default value
        /// shows nothing.
        /// </summary>
        internal bool ShowInsertions => (ShowRevisions & ShowRevisionType.Insertions) != 0;

        internal bool ShowDeletions => (ShowRevisions & ShowRevisionType.Deletions) != 0;

        internal bool ShowMovedFrom => (ShowRevisions & ShowRevisionType.MovedFrom) != 0;

        internal bool ShowMovedTo => (ShowRevisions & ShowRevisionType.MovedTo) != 0;

        /// <summary>
        /// FormattingEffect has no initializer, so formatting revisions get the enum's default
        /// effect unless one is set.
        /// </summary>
        internal bool ShowFormatting => (ShowRevisions & ShowRevisionType.Formatting) != 0;

        /// <summary>
        /// Gets or sets the text effect for formatting revisions.
        /// </summary>
        public RevisionTextEffect FormattingEffect { get; set; }

        /// <summary>
        /// Gets or sets the text effect for insert revisions.
        /// </summary>
        public RevisionTextEffect InsertionEffect { get; set; } = RevisionTextEffect.Underline;

        /// <summary>
        /// Gets or sets the text effect for deletion revisions.
        /// </summary>
        public RevisionTextEffect DeletionEffect { get; set; } = RevisionTextEffect.StrikeThrough;

        /// <summary>
        /// Gets or sets the text effect for move from revisions.
        /// </summary>
        public RevisionTextEffect MovedFromEffect { get; set; } = RevisionTextEffect.DoubleStrikeThrough;

        /// <summary>
        /// Gets or sets the text effect for move to revisions.
        /// </summary>
        public RevisionTextEffect MovedToEffect { get; set; } = RevisionTextEffect.DoubleUnderline;

        /// <summary>
        /// Gets or sets the color to use for insert revisions.
        /// </summary>
        public RevisionColor InsertionColor { get; set; } = RevisionColor.Red;

        /// <summary>
        /// Gets or sets the color to use for deletion revisions.
        /// </summary>
        public RevisionColor DeletionColor { get; set; } = RevisionColor.Red;

        /// <summary>
        /// Gets or sets the color to use for formatting revisions.
        /// </summary>
        public RevisionColor FormattingColor { get; set; } = RevisionColor.Red;

        /// <summary>
        /// Gets or sets the color to use for move from revisions.
        /// </summary>
        public RevisionColor MovedFromColor { get; set; } = RevisionColor.Green;

        /// <summary>
        /// Gets or sets the color to use for move to revisions.
        /// </summary>
        public RevisionColor MovedToColor { get; set; } = RevisionColor.Green;

        /// <summary>
        /// Gets or sets the cell background color when they are inserted in a table.
        /// </summary>
        public RevisionColor InsertedCellsColor { get; set; } = RevisionColor.LightBlue;

        /// <summary>
        /// Gets or sets the cell background color when they are deleted in a table.
        /// </summary>
        public RevisionColor DeletedCellsColor { get; set; } = RevisionColor.LightPink;

        /// <summary>
        /// Covers the five revision kinds; any other RevisionType throws.
        /// </summary>
        internal RevisionTextEffect GetTextEffect(RevisionType revisionType)
        {
            switch (revisionType)
            {
                case RevisionType.Insert:
                    return this.InsertionEffect;
                case RevisionType.Delete:
                    return this.DeletionEffect;
                case RevisionType.MoveFrom:
                    return this.MovedFromEffect;
                case RevisionType.MoveTo:
                    return this.MovedToEffect;
                case RevisionType.FormatChange:
                    return this.FormattingEffect;
            }
            throw new NotSupportedException();
        }

        internal RevisionColor GetColor(RevisionType revisionType)
        {
            switch (revisionType)
            {
                case RevisionType.Insert:
                    return this.InsertionColor;
                case RevisionType.Delete:
                    return this.DeletionColor;
                case RevisionType.MoveFrom:
                    return this.MovedFromColor;
                case RevisionType.MoveTo:
                    return this.MovedToColor;
                case RevisionType.FormatChange:
                    return this.FormattingColor;
            }
            throw new NotSupportedException();
        }

        /// <summary>
        /// Unlike the effect and colour lookups, an unknown type maps to None instead of throwing,
        /// so such revisions match no show flag.
        /// </summary>
        internal static ShowRevisionType ConvertRevisionType(RevisionType revisionType)
        {
            switch (revisionType)
            {
                case RevisionType.Insert:
                    return ShowRevisionType.Insertions;
                case RevisionType.Delete:
                    return ShowRevisionType.Deletions;
                case RevisionType.MoveFrom:
                    return ShowRevisionType.MovedFrom;
                case RevisionType.MoveTo:
                    return ShowRevisionType.MovedTo;
                case RevisionType.FormatChange:
                    return ShowRevisionType.Formatting;
            }

            return ShowRevisionType.None;
        }

        /// <summary>
        /// Values are 24-bit RGB in 0xRRGGBB form, for example Red is 0xB5082E, giving red 0xB5,
        /// green 0x08 and blue 0x2E. An unlisted colour throws.
        /// </summary>
        internal static Color ConvertRevisionColor(RevisionColor revisionColor)
        {
            switch (revisionColor)
            {
                case RevisionColor.Black:
                    return new Color(0x000000);
                case RevisionColor.Blue:
                    return new Color(0x2E97D3);
                case RevisionColor.BrightGreen:
                    return new Color(0x84A35B);
                case RevisionColor.LightPink:
                    return new Color(0xFCE6F4);
                case RevisionColor.LightBlue:
                    return new Color(0xE1F2FA);
                case RevisionColor.LightYellow:
                    return new Color(0xFEF4DE);
                case RevisionColor.LightPurple:
                    return new Color(0xEADFEF);
                case RevisionColor.LightGreen:
                    return new Color(0xDFF8CE);
                case RevisionColor.LightOrange:
                    return new Color(0xFCE3D0);
                case RevisionColor.DarkBlue:
                    return new Color(0x376E96);
                case RevisionColor.DarkRed:
                    return new Color(0x881824);
                case RevisionColor.DarkYellow:
                    return new Color(0xE09A2B);
                case RevisionColor.Gray25:
                    return new Color(0xA0A3A9);
                case RevisionColor.Gray50:
                    return new Color(0x50565E);
                case RevisionColor.Green:
                    return new Color(0x2C6234);
                case RevisionColor.Pink:
                    return new Color(0xCE338F);
                case RevisionColor.Red:
                    return new Color(0xB5082E);
                case RevisionColor.Teal:
                    return new Color(0x1B9CAB);
                case RevisionColor.Turquoise:
                    return new Color(0x3EAFC2);
                case RevisionColor.Violet:
                    return new Color(0x633277);
                case RevisionColor.White:
                    return new Color(0xFFFFFF);
                case RevisionColor.Yellow:
                    return new Color(0xFAD272);
            }

            throw new NotSupportedException();
        }

        /// <summary>
        /// Only turns effects on and never clears existing formatting. Color and None leave the
        /// character format unchanged because colour is applied separately.
        /// </summary>
        internal static void ApplyRevisionEffect(CharacterFormat characterFormat, RevisionTextEffect effect)
        {
            switch (effect)
            {
                case RevisionTextEffect.Bold:
                    characterFormat.Bold = true;
                    break;
                case RevisionTextEffect.Italic:
                    characterFormat.Italic = true;
                    break;
                case RevisionTextEffect.Underline:
                    characterFormat.UnderlineStyle = UnderlineType.Single;
                    break;
                case RevisionTextEffect.DoubleUnderline:
                    characterFormat.UnderlineStyle = UnderlineType.Double;
                    break;
                case RevisionTextEffect.StrikeThrough:
                    characterFormat.Strikethrough = true;
                    break;
                case RevisionTextEffect.DoubleStrikeThrough:
                    characterFormat.DoubleStrikethrough = true;
                    break;
                case RevisionTextEffect.None:
                case RevisionTextEffect.Color:
                    break;
                default:
                    throw new NotSupportedException();
            }
        }
    }
}
