/*
 * Converts text wrapping between the document model's wrapping style and wrap side and four
 * OpenDocument wrap attribute values held as strings. One constructor takes the values as read,
 * and the other derives them from a wrapping style and side. ToRalsaLinWrapping maps the stored
 * strings back. The mapping is many-to-one in both directions, so a round trip need not return the
 * original pair.
 */
using System;

namespace RalsaLin.Document.OpenDocument.Models
{
    internal struct OdtTextWrapping
    {
        private readonly string runThrough;
        private readonly string styleWrap;
        private readonly bool? styleWrapContour;
        private readonly string styleWrapContourMode;

        /// <summary>
        /// Stores the strings unchanged, with no check against the known values; unknown values are
        /// resolved later by the defaults in ToRalsaLinWrapping.
        /// </summary>
        public OdtTextWrapping(string styleWrap, string styleRunThrough, bool? styleWrapContour, string styleWrapContourMode)
        {
            this.styleWrap = styleWrap;
            this.runThrough = styleRunThrough;
            this.styleWrapContour = styleWrapContour;
            this.styleWrapContourMode = styleWrapContourMode;
        }

        public OdtTextWrapping(
            TextWrappingStyle textWrappingStyle, WrapTextType wrapTextType)
        {
            // Every field is set first because a struct constructor must assign all fields before
            // any return; Inline and unknown styles keep this empty wrap value.
            styleWrap = string.Empty;
            runThrough = null;
            styleWrapContour = null;
            styleWrapContourMode = null;

            switch (textWrappingStyle)
            {
                case TextWrappingStyle.Inline:
                    return;
                case TextWrappingStyle.Square:
                    // Square, Tight and Through carry the side through Convert, which gives null
                    // for a side it does not know; the contour flag and mode tell the three apart.
                    styleWrap = Convert(wrapTextType);
                    styleWrapContour = false;
                    return;
                case TextWrappingStyle.Tight:
                    styleWrap = Convert(wrapTextType);
                    styleWrapContour = true;
                    styleWrapContourMode = "outside";
                    return;
                case TextWrappingStyle.Through:
                    styleWrap = Convert(wrapTextType);
                    styleWrapContour = true;
                    styleWrapContourMode = "full";
                    return;
                // TopAndBottom and the two run-through cases ignore the side; the reverse mapping
                // gives Both for them.
                case TextWrappingStyle.TopAndBottom:
                    styleWrap = "none";
                    return;
                // BehindText and InFrontOfText share the run-through wrap and differ only in the
                // layer named in the run-through value.
                case TextWrappingStyle.BehindText:
                    styleWrap = "run-through";
                    runThrough = "background";
                    return;
                case TextWrappingStyle.InFrontOfText:
                    styleWrap = "run-through";
                    runThrough = "foreground";
                    return;
                default:
                    return;
            }
        }

        public readonly string StyleRunThrough
        {
            get { return this.runThrough; }
        }

        public readonly string StyleWrap
        {
            get { return this.styleWrap; }
        }

        public readonly bool? StyleWrapContour
        {
            get { return this.styleWrapContour; }
        }

        public readonly string StyleWrapContourMode
        {
            get { return this.styleWrapContourMode; }
        }

        /// <summary>
        /// The reverse mapping is not a strict inverse. An empty or unknown StyleWrap falls into
        /// the last branch and gives Both with Square, or a contour style, not Inline.
        /// </summary>
        public void ToRalsaLinWrapping(out TextWrappingStyle textWrappingStyle, out WrapTextType wrapTextType)
        {
            TextWrappingStyle wrapping;
            // Only exact strings match, so a value that differs in letter case falls through to
            // the last branch.
            if (this.StyleWrap == "run-through")
            {
                wrapTextType = WrapTextType.Both;

                switch (this.StyleRunThrough)
                {
                    case "background":
                        wrapping = TextWrappingStyle.BehindText;
                        break;
                    case "foreground":
                        wrapping = TextWrappingStyle.InFrontOfText;
                        break;
                    // A missing or unrecognised layer reads as InFrontOfText.
                    default:
                        wrapping = TextWrappingStyle.InFrontOfText;
                        break;
                }

                textWrappingStyle = wrapping;
            }
            else if (this.StyleWrap == "none")
            {
                wrapTextType = WrapTextType.Both;
                textWrappingStyle = TextWrappingStyle.TopAndBottom;
            }

            else
            {
                // "parallel" and any unrecognised value, including null or empty, both read as
                // Both.
                wrapTextType = this.StyleWrap switch
                {
                    "parallel" => WrapTextType.Both,
                    "left" => WrapTextType.Left,
                    "right" => WrapTextType.Right,
                    "biggest" => WrapTextType.Largest,
                    _ => WrapTextType.Both
                };

                // A false or null contour flag gives Square, since the attribute defaults to false.
                // Only an explicit true goes on to the contour mode.
                if (this.StyleWrapContour != true)
                {
                    textWrappingStyle = TextWrappingStyle.Square;
                    return;
                }

                // Example: wrap "left", contour true and mode "outside" give Left with Tight,
                // matching what the second constructor writes for Tight on the left side.
                switch (this.StyleWrapContourMode)
                {
                    case "outside":
                        wrapping = TextWrappingStyle.Tight;
                        break;
                    case "full":
                        wrapping = TextWrappingStyle.Through;
                        break;
                    // A missing or unrecognised mode falls back to Through.
                    default:
                        wrapping = TextWrappingStyle.Through;
                        break;
                }

                textWrappingStyle = wrapping;
            }
        }

        private static string Convert(WrapTextType wrapTextType)
        {
            // Maps each known side to its attribute value; any other value gives null.
            return wrapTextType switch
            {
                WrapTextType.Both => "parallel",
                WrapTextType.Left => "left",
                WrapTextType.Right => "right",
                WrapTextType.Largest => "biggest",
                _ => null
            };
        }
    }
}
