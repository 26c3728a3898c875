/*
 * Holds the display settings for tracked changes: which kinds of revision are shown and, for each
 * kind, the text effect and color used. The internal members translate between revision kinds,
 * show flags, named colors and concrete values. A caller maps a RevisionType to its effect and
 * color with GetTextEffect and GetColor, turns the named color into a Color with
 * ConvertRevisionColor, and applies the effect to a CharacterFormat with ApplyRevisionEffect.
 * ShowRevisions acts as a bit set that the Show properties test.
 */
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.Tracking
{
    /// <summary>
    /// Represents revision options which determines how revision are showed in rendering, export and other places
    /// where they may appear.
    /// </summary>
    public class RevisionOptions
    {
        /// <summary>
        /// Defines which revisions should be shown.
        /// </summary>
        public ShowRevisionType ShowRevisions { get; set; }

        /// <summary>
        /// Each Show property tests one bit of ShowRevisions. For example, with ShowRevisions =
        /// Insertions | Deletions, ShowInsertions and ShowDeletions are true while ShowMovedFrom,
        /// ShowMovedTo and ShowFormatting are false. ShowRevisions has no initializer, so until it
        /// is set it holds the enum's default value.
        /// </summary>
        internal bool ShowInsertions => (ShowRevisions & ShowRevisionType.Insertions) != 0;

        internal bool ShowDeletions => (ShowRevisions & ShowRevisionType.Deletions) != 0;

        internal bool ShowMovedFrom => (ShowRevisions & ShowRevisionType.MovedFrom) != 0;

        internal bool ShowMovedTo => (ShowRevisions & ShowRevisionType.MovedTo) != 0;

        internal bool ShowFormatting => (ShowRevisions & ShowRevisionType.Formatting) != 0;

        /// <summary>
        /// Defines formatting revision effect.
        /// </summary>
        public RevisionTextEffect FormattingEffect { get; set; }

        /// <summary>
        /// Defines formatting revision color.
        /// </summary>
        public RevisionColor FormattingColor { get; set; } = RevisionColor.Red;

        /// <summary>
        /// Defines insertion revision effect.
        /// </summary>
        public RevisionTextEffect InsertionEffect { get; set; } = RevisionTextEffect.Underline;

        /// <summary>
        /// Defines insertion revision color.
        /// </summary>
        public RevisionColor InsertionColor { get; set; } = RevisionColor.Red;

        /// <summary>
        /// Defines deletion revision effect.
        /// </summary>
        public RevisionTextEffect DeletionEffect { get; set; } = RevisionTextEffect.StrikeThrough;
        
        /// <summary>
        /// Defines deletion revision color.
        /// </summary>
        public RevisionColor DeletionColor { get; set; } = RevisionColor.Red;

        /// <summary>
        /// Defines moved-from revision effect.
        /// </summary>
        public RevisionTextEffect MovedFromEffect { get; set; } = RevisionTextEffect.DoubleStrikeThrough;

        /// <summary>
        /// Defines moved-from revision color.
        /// </summary>
        public RevisionColor MovedFromColor { get; set; } = RevisionColor.Green;

        /// <summary>
        /// Defines moved-to revision effect.
        /// </summary>
        public RevisionTextEffect MovedToEffect { get; set; } = RevisionTextEffect.DoubleUnderline;

        /// <summary>
        /// Defines moved-to revision color.
        /// </summary>
        public RevisionColor MovedToColor { get; set; } = RevisionColor.Green;

        /// <summary>
        /// Defines color by which inserted cells, rows and tables are colored.
        /// </summary>
        public RevisionColor InsertedCellsColor { get; set; } = RevisionColor.LightBlue;

        /// <summary>
        /// Defines color by which deleted cells, rows and tables are colored.
        /// </summary>
        public RevisionColor DeletedCellsColor { get; set; } = RevisionColor.LightPink;

        /// <summary>
        /// Picks the effect property that matches the revision kind. A kind other than the five
        /// listed throws NotSupportedException instead of falling back to a default.
        /// </summary>
        internal RevisionTextEffect GetTextEffect(RevisionType revisionType)
        {
            switch (revisionType)
            {
                case RevisionType.Insert:
                    return InsertionEffect;
                case RevisionType.Delete:
                    return DeletionEffect;
                case RevisionType.MoveFrom:
                    return MovedFromEffect;
                case RevisionType.MoveTo:
                    return MovedToEffect;
                case RevisionType.FormatChange:
                    return FormattingEffect;
                default:
                    throw new System.NotSupportedException();
            }
        }

        /// <summary>
        /// Same mapping as GetTextEffect, but for colors. Both read the current property values, so
        /// changes to the options take effect on the next call.
        /// </summary>
        internal RevisionColor GetColor(RevisionType revisionType)
        {
            switch (revisionType)
            {
                case RevisionType.Insert:
                    return InsertionColor;
                case RevisionType.Delete:
                    return DeletionColor;
                case RevisionType.MoveFrom:
                    return MovedFromColor;
                case RevisionType.MoveTo:
                    return MovedToColor;
                case RevisionType.FormatChange:
                    return FormattingColor;
                default:
                    throw new System.NotSupportedException();
            }
        }

        /// <summary>
        /// Unlike GetTextEffect and GetColor, an unlisted revision kind does not throw here; it
        /// maps to ShowRevisionType.None.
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
                default:
                    return ShowRevisionType.None;
            }
        }

        /// <summary>
        /// Turns each named revision color into a Color built from a fixed numeric value; any
        /// RevisionColor value without a case here throws NotSupportedException. Changing a value
        /// here changes the resulting color for that name everywhere this conversion is used.
        /// </summary>
        internal static Color ConvertRevisionColor(RevisionColor revisionColor)
        {
            switch (revisionColor)
            {
                case RevisionColor.Black:
                    return new Color(0);
                case RevisionColor.Blue:
                    return new Color(3053523);
                case RevisionColor.BrightGreen:
                    return new Color(8692571);
                case RevisionColor.LightPink:
                    return new Color(16574196);
                case RevisionColor.LightBlue:
                    return new Color(14807802);
                case RevisionColor.LightYellow:
                    return new Color(16708830);
                case RevisionColor.LightPurple:
                    return new Color(15392751);
                case RevisionColor.LightGreen:
                    return new Color(14678222);
                case RevisionColor.LightOrange:
                    return new Color(16573392);
                case RevisionColor.DarkBlue:
                    return new Color(3632790);
                case RevisionColor.DarkRed:
                    return new Color(8919076);
                case RevisionColor.DarkYellow:
                    return new Color(14719531);
                case RevisionColor.Gray25:
                    return new Color(10527657);
                case RevisionColor.Gray50:
                    return new Color(5264990);
                case RevisionColor.Green:
                    return new Color(2908724);
                case RevisionColor.Pink:
                    return new Color(13513615);
                case RevisionColor.Red:
                    return new Color(11864110);
                case RevisionColor.Teal:
                    return new Color(1809579);
                case RevisionColor.Turquoise:
                    return new Color(4108226);
                case RevisionColor.Violet:
                    return new Color(6500983);
                case RevisionColor.White:
                    return new Color(16777215);
                case RevisionColor.Yellow:
                    return new Color(16437874);
                default:
                    throw new System.NotSupportedException();
            }
        }

        /// <summary>
        /// Applies one effect by setting a single property on the given format. Effects from
        /// separate calls therefore accumulate, and nothing set earlier is cleared. For example,
        /// calling it with Underline and then StrikeThrough leaves UnderlineStyle as Single and
        /// Strikethrough as true.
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
                // The default throw sits before the None and Color cases; this is legal in C#
                // because case order does not matter. Those two labels are matched explicitly and
                // change nothing, so for Color the format is left as it is and any coloring has to
                // come from elsewhere, such as GetColor.
                default:
                    throw new System.NotSupportedException();
                case RevisionTextEffect.None:
                case RevisionTextEffect.Color:
                    break;
            }
        }
    }
}
