/*
 * Converts between the string tokens of Open XML markup and this library's model values, in both
 * directions. Most members pair a To method, which switches on the markup string, with a From
 * method that switches on the model value and returns the string. The header/footer and built-in
 * property methods name the directions the other way round, and both view type methods are called
 * FromViewType. Unrecognised input mostly becomes a NotSupportedException built by the
 * NotSupported helpers at the end, but some lookups return a default, Unset or null instead.
 * Reverse dictionaries are derived from forward ones during static initialisation, so their
 * declaration order matters.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// Holds only static methods. Its only state is the set of static readonly lookup tables, which
    /// the methods read but never change once static initialisation has finished, so the methods
    /// can be called in any order.
    /// </summary>
    internal static class OpenXmlConvert
    {
        #region Common

        /// <summary>
        /// Reads a paragraph alignment token. Unlike most To methods here, an unrecognised token
        /// does not throw: it falls to the default branch and yields the enum's zero value. A bad
        /// token therefore reads the same as whichever member is numbered zero.
        /// </summary>
        public static HorizontalAlignment ToHorizontalAlignment(string value)
        {
            switch (value)
            {
                case "center":
                    return HorizontalAlignment.Center;
                case "left":
                    return HorizontalAlignment.Left;
                case "right":
                    return HorizontalAlignment.Right;
                // Two spellings, "both" and "justified", both land on Justify.
                // FromHorizontalAlignment writes only "both", so a "justified" token comes back as
                // "both" after a read and a write.
                case "both":
                    return HorizontalAlignment.Justify;
                case "justified":
                    return HorizontalAlignment.Justify;
                // A null token also ends here, because a string switch matches no case label for
                // null, so this method never throws on null.
                default:
                    return default(HorizontalAlignment);
            }
        }

        /// <summary>
        /// Inverse of ToHorizontalAlignment for the four named members. Any other value, such as an
        /// undefined cast, throws through NotSupported with the enum's type name in the message.
        /// </summary>
        public static string FromHorizontalAlignment(HorizontalAlignment horizontalAlignment)
        {
            switch (horizontalAlignment)
            {
                case HorizontalAlignment.Center:
                    return "center";
                case HorizontalAlignment.Left:
                    return "left";
                case HorizontalAlignment.Right:
                    return "right";
                case HorizontalAlignment.Justify:
                    return "both";
                default:
                    throw NotSupported(horizontalAlignment);
            }
        }

        /// <summary>
        /// Maps the numeric outline level from markup, 0 through 9, onto the enum: 0 is body text
        /// and n is Leveln, so 3 becomes Level3.
        /// </summary>
        public static OutlineLevel ToOutlineLevel(int value)
        {
            switch (value)
            {
                case 0:
                    return OutlineLevel.BodyText;
                case 1:
                    return OutlineLevel.Level1;
                case 2:
                    return OutlineLevel.Level2;
                case 3:
                    return OutlineLevel.Level3;
                case 4:
                    return OutlineLevel.Level4;
                case 5:
                    return OutlineLevel.Level5;
                case 6:
                    return OutlineLevel.Level6;
                case 7:
                    return OutlineLevel.Level7;
                case 8:
                    return OutlineLevel.Level8;
                case 9:
                    return OutlineLevel.Level9;
                // Values outside 0..9 throw. For 10 the message reads "Unsupported value '10' for
                // Int32 type.", because the generic NotSupported infers T as int.
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Exact inverse of ToOutlineLevel over the same ten members, so a level keeps its number
        /// through a read and a write; Level7 goes back to 7.
        /// </summary>
        public static int FromOutlineLevel(OutlineLevel outlineLevel)
        {
            switch (outlineLevel)
            {
                case OutlineLevel.BodyText:
                    return 0;
                case OutlineLevel.Level1:
                    return 1;
                case OutlineLevel.Level2:
                    return 2;
                case OutlineLevel.Level3:
                    return 3;
                case OutlineLevel.Level4:
                    return 4;
                case OutlineLevel.Level5:
                    return 5;
                case OutlineLevel.Level6:
                    return 6;
                case OutlineLevel.Level7:
                    return 7;
                case OutlineLevel.Level8:
                    return 8;
                case OutlineLevel.Level9:
                    return 9;
                default:
                    throw NotSupported(outlineLevel);
            }
        }

        /// <summary>
        /// Both "exact" and "exactly" are read here, and "exactly" is written, whereas the table row
        /// height rule in ToTableRowHeightRule uses "exact". The two spellings must not be swapped.
        /// </summary>
        public static LineSpacingRule ToLineSpacingRule(string value)
        {
            // Any spelling other than the four case labels throws, including a difference only in
            // case such as "Auto", because the string switch compares ordinally and
            // case-sensitively.
            switch (value)
            {
                case "exact":
                case "exactly":
                    return LineSpacingRule.Exact;
                case "atLeast":
                    return LineSpacingRule.AtLeast;
                case "auto":
                    return LineSpacingRule.Automatic;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes the spacing rule back: Automatic becomes "auto" and AtLeast becomes "atLeast",
        /// the same tokens the reader accepts. Any other enum value throws.
        /// </summary>
        public static string FromLineSpacingRule(LineSpacingRule lineSpacingRule)
        {
            switch (lineSpacingRule)
            {
                case LineSpacingRule.Exact:
                    return "exactly";
                case LineSpacingRule.AtLeast:
                    return "atLeast";
                case LineSpacingRule.Automatic:
                    return "auto";
                default:
                    throw NotSupported(lineSpacingRule);
            }
        }

        /// <summary>
        /// Reads which set of borders a multi-border setting covers. "outside" gives OutsideOnly
        /// and "inside" gives InsideOnly, "none" and "all" map to their same-named members, and
        /// other tokens throw.
        /// </summary>
        public static MultipleBorderTypes ToMultipleBorderTypes(string value)
        {
            switch (value)
            {
                case "none":
                    return MultipleBorderTypes.None;
                case "all":
                    return MultipleBorderTypes.All;
                case "outside":
                    return MultipleBorderTypes.OutsideOnly;
                case "inside":
                    return MultipleBorderTypes.InsideOnly;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Separates decorative art borders from plain line styles. A null result means the token
        /// is a line style or "none", and the line style can then be passed to ToBorderStyle. A
        /// non-null result is the art-border member, and an unknown token throws.
        /// </summary>
        public static SingleBorderType? ToSingleBorderType(string value)
        {
            switch (value)
            {
                case "none":
                case "dashed":
                case "dashDotStroked":
                case "dotDash":
                case "dotDotDash":
                case "dotted":
                case "double":
                case "doubleWave":
                case "inset":
                case "outset":
                case "single":
                case "thick":
                case "thickThinLargeGap":
                case "thickThinMediumGap":
                case "thickThinSmallGap":
                case "thinThickLargeGap":
                case "thinThickMediumGap":
                case "thinThickSmallGap":
                case "thinThickThinLargeGap":
                case "thinThickThinMediumGap":
                case "thinThickThinSmallGap":
                case "threeDEmboss":
                case "threeDEngrave":
                case "triple":
                case "wave":
                case "dashSmallGap":
                    // Every name in this group except "none" is also accepted by ToBorderStyle.
                    // After a null result here, "none" is therefore the only token that
                    // ToBorderStyle would still reject.
                    return (SingleBorderType?)null;
                // From here on each art-border token gets its own member, often under a different
                // name: "apples" becomes CheckeredBoard and "archedScallops" becomes ArchedArcs.
                case "apples":
                    return SingleBorderType.CheckeredBoard;
                case "archedScallops":
                    return SingleBorderType.ArchedArcs;
                case "babyPacifier":
                    return SingleBorderType.StylizedBoy;
                case "babyRattle":
                    return SingleBorderType.StylizedGirl;
                case "balloons3Colors":
                    return SingleBorderType.Balloons;
                case "balloonsHotAir":
                    return SingleBorderType.Balloon;
                case "basicBlackDashes":
                    return SingleBorderType.BasicBlackDashes;
                case "basicBlackDots":
                    return SingleBorderType.BasicBlackDots;
                case "basicBlackSquares":
                    return SingleBorderType.BasicBlackSquares;
                case "basicThinLines":
                    return SingleBorderType.BasicThinLines;
                case "basicWhiteDashes":
                    return SingleBorderType.BasicWhiteDashes;
                case "basicWhiteDots":
                    return SingleBorderType.BasicWhiteDots;
                case "basicWhiteSquares":
                    return SingleBorderType.BasicWhiteSquares;
                case "basicWideInline":
                    return SingleBorderType.BasicWideInline;
                case "basicWideMidline":
                    return SingleBorderType.BasicWideMidline;
                case "basicWideOutline":
                    return SingleBorderType.BasicWideOutline;
                case "bats":
                    return SingleBorderType.Bats;
                case "birds":
                    return SingleBorderType.Birds;
                case "birdsFlight":
                    return SingleBorderType.FlyingBirds;
                case "cabins":
                    return SingleBorderType.Cabins;
                case "cakeSlice":
                    return SingleBorderType.CakeSlice;
                case "candyCorn":
                    return SingleBorderType.CandyCorns;
                case "celticKnotwork":
                    return SingleBorderType.KnotwerkBorder;
                // Both "certificateBanner" and "flowersBlockPrint" further down return Floral, so
                // once read the two tokens can no longer be told apart.
                case "certificateBanner":
                    return SingleBorderType.Floral;
                case "chainLink":
                    return SingleBorderType.ChainLink;
                case "champagneBottle":
                    return SingleBorderType.ChampagneBottle;
                case "checkedBarBlack":
                    return SingleBorderType.CheckeredBarBlack;
                case "checkedBarColor":
                    return SingleBorderType.CheckeredBarColor;
                case "checkered":
                    return SingleBorderType.Checkered;
                case "christmasTree":
                    return SingleBorderType.ChristmasTree;
                case "circlesLines":
                    return SingleBorderType.CirclesLines;
                case "circlesRectangles":
                    return SingleBorderType.CirclesRectangles;
                case "classicalWave":
                    return SingleBorderType.ClassicalWave;
                case "clocks":
                    return SingleBorderType.Clocks;
                case "compass":
                    return SingleBorderType.Compass;
                case "confetti":
                    return SingleBorderType.Confetti;
                case "confettiGrays":
                    return SingleBorderType.ConfettiGrays;
                case "confettiOutline":
                    return SingleBorderType.ConfettiWhiteOutline;
                case "confettiStreamers":
                    return SingleBorderType.ConfettiStreamers;
                case "confettiWhite":
                    return SingleBorderType.ConfettiWhite;
                case "cornerTriangles":
                    return SingleBorderType.CornerTriangles;
                case "couponCutoutDashes":
                    return SingleBorderType.CouponCutoutDashes;
                case "couponCutoutDots":
                    return SingleBorderType.CouponCutoutDots;
                case "crazyMaze":
                    return SingleBorderType.Maze;
                case "creaturesButterfly":
                    return SingleBorderType.Butterflies;
                case "creaturesFish":
                    return SingleBorderType.Fish;
                case "creaturesInsects":
                    return SingleBorderType.Insects;
                case "creaturesLadyBug":
                    return SingleBorderType.Lady;
                case "crossStitch":
                    return SingleBorderType.CrossStitch;
                case "cup":
                    return SingleBorderType.Cup;
                case "decoArch":
                    return SingleBorderType.DecoArch;
                case "decoArchColor":
                    return SingleBorderType.DecoArchColor;
                case "decoBlocks":
                    return SingleBorderType.StylizedDots;
                case "diamondsGray":
                    return SingleBorderType.DiamondsGray;
                case "doubleD":
                    return SingleBorderType.IrregularTriangles;
                case "doubleDiamonds":
                    return SingleBorderType.DoubleDiamonds;
                case "earth1":
                    return SingleBorderType.EarthGlobes;
                case "earth2":
                    return SingleBorderType.CrossedPicturesOfEarth;
                case "eclipsingSquares1":
                    return SingleBorderType.EclipsingSquares;
                case "eclipsingSquares2":
                    return SingleBorderType.EclipsingSquaresTwo;
                case "eggsBlack":
                    return SingleBorderType.Eggs;
                case "fans":
                    return SingleBorderType.Fans;
                case "film":
                    return SingleBorderType.FilmStrips;
                case "firecrackers":
                    return SingleBorderType.Firecrackers;
                case "flowersBlockPrint":
                    return SingleBorderType.Floral;
                case "flowersDaisies":
                    return SingleBorderType.PinkAndYellowDaisies;
                case "flowersModern1":
                    return SingleBorderType.ContemporaryHalftone;
                case "flowersModern2":
                    return SingleBorderType.ContemporarySweeping;
                case "flowersPansy":
                    return SingleBorderType.PansyDesign;
                case "flowersRedRose":
                    return SingleBorderType.RedRosesDesign;
                case "flowersRoses":
                    return SingleBorderType.HundredsOfRoses;
                case "flowersTeacup":
                    return SingleBorderType.CupOfTea;
                case "flowersTiny":
                    return SingleBorderType.TinyFlowers;
                case "gems":
                    return SingleBorderType.Rockies;
                case "gingerbreadMan":
                    return SingleBorderType.GingerbreadMen;
                // Like "packages" further down, "gradient" returns Boxes, so those two tokens also
                // merge into one member.
                case "gradient":
                    return SingleBorderType.Boxes;
                case "handmade1":
                    return SingleBorderType.HandmadePaper;
                case "handmade2":
                    return SingleBorderType.ContemporaryHandmadePaper;
                case "heartBalloon":
                    return SingleBorderType.BalloonHeart;
                case "heartGray":
                    return SingleBorderType.GrayBalloonHearts;
                case "hearts":
                    return SingleBorderType.Hearts;
                case "heebieJeebies":
                    return SingleBorderType.Squigzags;
                case "holly":
                    return SingleBorderType.HollyLeaves;
                case "houseFunky":
                    return SingleBorderType.Houses;
                case "hypnotic":
                    return SingleBorderType.CirclesInCurvedBorder;
                case "iceCreamCones":
                    return SingleBorderType.IceCreamCones;
                case "lightBulb":
                    return SingleBorderType.LightBulbs;
                case "lightning1":
                    return SingleBorderType.FlyingPurple;
                case "lightning2":
                    return SingleBorderType.FlyingColor;
                case "mapPins":
                    return SingleBorderType.MapPins;
                case "mapleLeaf":
                    return SingleBorderType.MapleLeafOneColor;
                case "mapleMuffins":
                    return SingleBorderType.MapleMuffins;
                case "marquee":
                    return SingleBorderType.Marquee;
                case "marqueeToothed":
                    return SingleBorderType.MarqueeToothed;
                case "moons":
                    return SingleBorderType.CirclingMoons;
                case "mosaic":
                    return SingleBorderType.CirclesCurvingSquare;
                case "northwest":
                    return SingleBorderType.FadedSegmentedLineDesign;
                case "ovals":
                    return SingleBorderType.Ovals;
                case "packages":
                    return SingleBorderType.Boxes;
                case "palmsBlack":
                    return SingleBorderType.BlackPalms;
                case "palmsColor":
                    return SingleBorderType.ColoredPalmLeaves;
                case "paperClips":
                    return SingleBorderType.PaperClips;
                case "papyrus":
                    return SingleBorderType.Papyrus;
                case "partyFavor":
                    return SingleBorderType.PartyFavor;
                case "partyGlass":
                    return SingleBorderType.PartyGlass;
                case "pencils":
                    return SingleBorderType.Pencils;
                case "people":
                    return SingleBorderType.StylizedPeople;
                case "peopleWaving":
                    return SingleBorderType.WavingPeople;
                case "peopleHats":
                    return SingleBorderType.PeopleHats;
                case "poinsettias":
                    return SingleBorderType.Poinsettias;
                case "postageStamp":
                    return SingleBorderType.Stamps;
                case "pumpkin1":
                    return SingleBorderType.PumpkinOrTomato;
                case "pyramids":
                    return SingleBorderType.Pyramids;
                case "pyramidsAbove":
                    return SingleBorderType.LavenderPyramids;
                case "quadrants":
                    return SingleBorderType.Quadrants;
                case "rings":
                    return SingleBorderType.Rings;
                case "safari":
                    return SingleBorderType.SafariBorder;
                case "sawtooth":
                    return SingleBorderType.TechOne;
                case "sawtoothGray":
                    return SingleBorderType.TechTwo;
                case "scaredCat":
                    return SingleBorderType.CatSkulls;
                case "seattle":
                    return SingleBorderType.SpaceNeedle;
                case "shadowedSquares":
                    return SingleBorderType.ColoredSquares;
                case "sharksTeeth":
                    return SingleBorderType.Shark;
                case "shorebirdTracks":
                    return SingleBorderType.ShorebirdDesign;
                case "skyrocket":
                    return SingleBorderType.Rockets;
                case "snowflakeFancy":
                    return SingleBorderType.StylizedSnowflakes;
                case "snowflakes":
                    return SingleBorderType.Snowflakes;
                case "sombrero":
                    return SingleBorderType.Sombreros;
                case "southwest":
                    return SingleBorderType.SwissDesign;
                case "stars":
                    return SingleBorderType.StarsAndStripes;
                case "stars3d":
                    return SingleBorderType.ThreeColumnStars;
                case "starsBlack":
                    return SingleBorderType.BlackStars;
                case "starsShadowed":
                    return SingleBorderType.ColoredStars;
                case "starsTop":
                    return SingleBorderType.Stars;
                case "sun":
                    return SingleBorderType.Suns;
                case "swirligig":
                    return SingleBorderType.ConvergingSpirals;
                case "tornPaper":
                    return SingleBorderType.Paper;
                case "tornPaperBlack":
                    return SingleBorderType.BlackPaper;
                case "trees":
                    return SingleBorderType.Trees;
                case "triangleParty":
                    return SingleBorderType.PartyTriangles;
                case "triangles":
                    return SingleBorderType.Triangles;
                case "triangle1":
                    return SingleBorderType.ThreeColumnTriangles;
                case "triangle2":
                    return SingleBorderType.TriangleOne;
                case "triangleCircle1":
                    return SingleBorderType.ThreeColumnCirclingTriangles;
                case "triangleCircle2":
                    return SingleBorderType.TriangleTwo;
                case "shapes1":
                    return SingleBorderType.ThreeColumnSquares;
                case "shapes2":
                    return SingleBorderType.RectangleTwo;
                // A token that is in neither list, such as a misspelt style, throws with the token
                // and "String" in the message.
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes an art-border token for only eleven enum members. Any other member, for example
        /// Floral or Boxes, throws through NotSupported.
        /// </summary>
        public static string FromSingleBorderType(SingleBorderType borderType)
        {
            switch (borderType)
            {
                case SingleBorderType.SpotlightBadge:
                    return "certificateBanner";
                case SingleBorderType.ClassicalWave:
                    return "classicalWave";
                case SingleBorderType.GeometricConfetti:
                    return "confettiGrays";
                case SingleBorderType.MazeBlack:
                    return "crazyMaze";
                case SingleBorderType.ButterFlyColor:
                    return "creaturesButterfly";
                case SingleBorderType.StylizedFish:
                    return "creaturesFish";
                case SingleBorderType.StylizedInsects:
                    return "creaturesInsects";
                case SingleBorderType.SeatedLadyBug:
                    return "creaturesLadyBug";
                case SingleBorderType.XStitch:
                    return "crossStitch";
                // ThreeDBox writes "gradient", but reading "gradient" gives Boxes, so this member
                // becomes a different one after a write and a read.
                case SingleBorderType.ThreeDBox:
                    return "gradient";
                case SingleBorderType.DancingPeople:
                    return "peopleWaving";
                default:
                    throw NotSupported(borderType);
            }
        }

        /// <summary>
        /// Reads a plain line style. The 25 names handled here are the line-style names for which
        /// ToSingleBorderType returns null, minus "none", which throws here.
        /// </summary>
        public static BorderStyle ToBorderStyle(string value)
        {
            switch (value)
            {
                case "dashed":
                    return BorderStyle.Dashed;
                case "dashDotStroked":
                    return BorderStyle.DashDotStroked;
                case "dotDash":
                    return BorderStyle.DotDashed;
                case "dotDotDash":
                    return BorderStyle.DotDotDashed;
                case "dotted":
                    return BorderStyle.Dotted;
                case "double":
                    return BorderStyle.Double;
                case "doubleWave":
                    return BorderStyle.DoubleWave;
                case "inset":
                    return BorderStyle.Inset;
                case "outset":
                    return BorderStyle.Outset;
                case "single":
                    return BorderStyle.Single;
                case "thick":
                    return BorderStyle.Thick;
                case "thickThinLargeGap":
                    return BorderStyle.ThickThinLargeGap;
                case "thickThinMediumGap":
                    return BorderStyle.ThickThinMediumGap;
                case "thickThinSmallGap":
                    return BorderStyle.ThickThinSmallGap;
                case "thinThickLargeGap":
                    return BorderStyle.ThinThickLargeGap;
                case "thinThickMediumGap":
                    return BorderStyle.ThinThickMediumGap;
                case "thinThickSmallGap":
                    return BorderStyle.ThinThickSmallGap;
                case "thinThickThinLargeGap":
                    return BorderStyle.ThinThickThinLargeGap;
                case "thinThickThinMediumGap":
                    return BorderStyle.ThinThickThinMediumGap;
                case "thinThickThinSmallGap":
                    return BorderStyle.ThinThickThinSmallGap;
                // The two 3-D styles map to ThreeDC and ThreeDE, whose names differ from the
                // tokens; FromBorderStyle reverses exactly these two pairs.
                case "threeDEmboss":
                    return BorderStyle.ThreeDC;
                case "threeDEngrave":
                    return BorderStyle.ThreeDE;
                case "triple":
                    return BorderStyle.Triple;
                case "wave":
                    return BorderStyle.Wave;
                case "dashSmallGap":
                    return BorderStyle.DashedSmall;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToBorderStyle: the same 25 members each map back to the token they were read
        /// from, so a line style keeps its token through a read and a write.
        /// </summary>
        public static string FromBorderStyle(BorderStyle value)
        {
            switch (value)
            {
                case BorderStyle.Dashed:
                    return "dashed";
                case BorderStyle.DashedSmall:
                    return "dashSmallGap";
                case BorderStyle.DashDotStroked:
                    return "dashDotStroked";
                case BorderStyle.DotDashed:
                    return "dotDash";
                case BorderStyle.DotDotDashed:
                    return "dotDotDash";
                case BorderStyle.Dotted:
                    return "dotted";
                case BorderStyle.Double:
                    return "double";
                case BorderStyle.DoubleWave:
                    return "doubleWave";
                case BorderStyle.Inset:
                    return "inset";
                case BorderStyle.Outset:
                    return "outset";
                case BorderStyle.Single:
                    return "single";
                case BorderStyle.Thick:
                    return "thick";
                case BorderStyle.ThickThinLargeGap:
                    return "thickThinLargeGap";
                case BorderStyle.ThickThinMediumGap:
                    return "thickThinMediumGap";
                case BorderStyle.ThickThinSmallGap:
                    return "thickThinSmallGap";
                case BorderStyle.ThinThickLargeGap:
                    return "thinThickLargeGap";
                case BorderStyle.ThinThickMediumGap:
                    return "thinThickMediumGap";
                case BorderStyle.ThinThickSmallGap:
                    return "thinThickSmallGap";
                case BorderStyle.ThinThickThinLargeGap:
                    return "thinThickThinLargeGap";
                case BorderStyle.ThinThickThinMediumGap:
                    return "thinThickThinMediumGap";
                case BorderStyle.ThinThickThinSmallGap:
                    return "thinThickThinSmallGap";
                case BorderStyle.ThreeDC:
                    return "threeDEmboss";
                case BorderStyle.ThreeDE:
                    return "threeDEngrave";
                case BorderStyle.Triple:
                    return "triple";
                case BorderStyle.Wave:
                    return "wave";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reads a color attribute. The value can be a named token, "none", "auto" when allowed, or
        /// otherwise a six-digit hexadecimal RRGGBB string decoded by GetColorComponent.
        /// </summary>
        public static Color ToColor(string value, bool supportAuto)
        {
            // "auto" means Color.Empty only when supportAuto is true. With supportAuto false,
            // "auto" falls through to the hex branch, where "au" is not valid hex and
            // Convert.ToByte throws FormatException.
            if (supportAuto)
            {
                switch (value)
                {
                    case "auto":
                        return Color.Empty;
                }
            }

            // Named tokens are matched before the hex branch, so a token such as "red" is never
            // parsed as hex.
            switch (value)
            {
                case "black":
                    return Color.Black;
                case "blue":
                    return Color.Blue;
                case "cyan":
                    return Color.Cyan;
                case "darkBlue":
                    return Color.DarkBlue;
                case "darkCyan":
                    return Color.DarkCyan;
                case "darkGray":
                    return Color.DarkGray;
                case "darkGreen":
                    return Color.DarkGreen;
                case "darkMagenta":
                    return Color.DarkMagenta;
                case "darkRed":
                    return Color.DarkRed;
                case "darkYellow":
                    return Color.DarkYellow;
                case "green":
                    return Color.Green;
                case "lightGray":
                    return Color.LightGray;
                case "magenta":
                    return Color.Magenta;
                // Here "none" gives Transparent, whereas the highlight tables pair "none" with
                // Empty, so the two color readers give that token different values.
                case "none":
                    return Color.Transparent;
                case "red":
                    return Color.Red;
                case "white":
                    return Color.White;
                case "yellow":
                    return Color.Yellow;
                default:
                    // Hex branch: characters 0-1, 2-3 and 4-5 become red, green and blue and are
                    // packed as 0xRRGGBB. For "FF8000", 255<<16 | 128<<8 | 0 = 16744448 is passed
                    // to Color.FromArgb. A string shorter than six characters throws
                    // ArgumentOutOfRangeException from Substring.
                    return Color.FromArgb((GetColorComponent(value, 0) << 16) | (GetColorComponent(value, 2) << 8) | GetColorComponent(value, 4));
            }
        }

        /// <summary>
        /// Writes a color by checking the named colors in a fixed order and returning the first
        /// match. A color that equals a named one under == is therefore written by name rather than
        /// as hex.
        /// </summary>
        public static string FromColor(Color color)
        {
            if (color == Color.Black)
                return "black";
            if (color == Color.Blue)
                return "blue";
            if (color == Color.Cyan)
                return "cyan";
            if (color == Color.DarkBlue)
                return "darkBlue";
            if (color == Color.DarkCyan)
                return "darkCyan";
            if (color == Color.DarkGray)
                return "darkGray";
            if (color == Color.DarkGreen)
                return "darkGreen";
            if (color == Color.DarkMagenta)
                return "darkMagenta";
            if (color == Color.DarkRed)
                return "darkRed";
            if (color == Color.DarkYellow)
                return "darkYellow";
            if (color == Color.Green)
                return "green";
            if (color == Color.LightGray)
                return "lightGray";
            if (color == Color.Magenta)
                return "magenta";
            // This overload writes Empty as "auto", so the two-argument overload also yields
            // "auto" for Empty when supportAuto is false.
            if (color == Color.Empty)
                return "auto";
            if (color == Color.Red)
                return "red";
            if (color == Color.White)
                return "white";
            if (color == Color.Yellow)
                return "yellow";
            // Fallback for any other color: the ToArgb value is formatted with "X6", which gives
            // uppercase hexadecimal padded to at least six digits, in invariant culture.
            return color.ToArgb().ToString("X6", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Used where the markup allows the "none" and "auto" keywords. Transparent becomes "none",
        /// then Empty becomes "auto" when supportAuto is set, and every other color goes to the
        /// one-argument FromColor.
        /// </summary>
        public static string FromColor(Color color, bool supportAuto)
        {
            // This check comes before delegating because the one-argument overload has no case for
            // Transparent and would write it as hex.
            if (color == Color.Transparent)
                return "none";
            if ((color == Color.Empty) && supportAuto)
                return "auto";
            return FromColor(color);
        }

        /// <summary>
        /// Decodes one two-character hexadecimal pair starting at position; ToColor calls it with
        /// positions 0, 2 and 4.
        /// </summary>
        private static byte GetColorComponent(string hexColor, int position)
        {
            // "0x" is put in front before parsing, and Convert.ToByte with base 16 accepts that
            // prefix, so "80" becomes "0x80" and yields 128. A pair that is not hex throws
            // FormatException.
            string text = string.Concat("0x", hexColor.Substring(position, 2));
            return Convert.ToByte(text, 16);
        }

        /// <summary>
        /// Reads an underline style. Most tokens keep their names, but "dash" becomes Dashed and
        /// "wave" becomes Wavy; any token not listed throws.
        /// </summary>
        public static UnderlineType ToUnderlineType(string value)
        {
            switch (value)
            {
                case "dash":
                    return UnderlineType.Dashed;
                case "dashDotHeavy":
                    return UnderlineType.DashDotHeavy;
                case "dashLong":
                    return UnderlineType.DashLong;
                case "dashLongHeavy":
                    return UnderlineType.DashLongHeavy;
                case "dotDash":
                    return UnderlineType.DotDash;
                case "dotDotDash":
                    return UnderlineType.DotDotDash;
                case "dotted":
                    return UnderlineType.Dotted;
                case "dottedHeavy":
                    return UnderlineType.DottedHeavy;
                case "double":
                    return UnderlineType.Double;
                case "none":
                    return UnderlineType.None;
                case "single":
                    return UnderlineType.Single;
                case "thick":
                    return UnderlineType.Thick;
                case "wave":
                    return UnderlineType.Wavy;
                case "wavyDouble":
                    return UnderlineType.WavyDouble;
                case "wavyHeavy":
                    return UnderlineType.WavyHeavy;
                case "words":
                    return UnderlineType.Words;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToUnderlineType over the same sixteen members. It writes Dashed as "dash" and
        /// Wavy as "wave", so a value that was read writes back to its original token.
        /// </summary>
        public static string FromUnderlineType(UnderlineType underlineType)
        {
            switch (underlineType)
            {
                case UnderlineType.Dashed:
                    return "dash";
                case UnderlineType.DashDotHeavy:
                    return "dashDotHeavy";
                case UnderlineType.DashLong:
                    return "dashLong";
                case UnderlineType.DashLongHeavy:
                    return "dashLongHeavy";
                case UnderlineType.DotDash:
                    return "dotDash";
                case UnderlineType.DotDotDash:
                    return "dotDotDash";
                case UnderlineType.Dotted:
                    return "dotted";
                case UnderlineType.DottedHeavy:
                    return "dottedHeavy";
                case UnderlineType.Double:
                    return "double";
                case UnderlineType.None:
                    return "none";
                case UnderlineType.Single:
                    return "single";
                case UnderlineType.Thick:
                    return "thick";
                case UnderlineType.Wavy:
                    return "wave";
                case UnderlineType.WavyDouble:
                    return "wavyDouble";
                case UnderlineType.WavyHeavy:
                    return "wavyHeavy";
                case UnderlineType.Words:
                    return "words";
                default:
                    throw NotSupported(underlineType);
            }
        }

        /// <summary>
        /// Reads the kind of special character inside a run from its token. Only five kinds are
        /// known, and anything else throws.
        /// </summary>
        public static SpecialCharacterType ToInlineCharacterType(string value)
        {
            switch (value)
            {
                case "annotationRef":
                    return SpecialCharacterType.AnnotationReference;
                case "continuationSeparator":
                    return SpecialCharacterType.ContinuationSeparator;
                case "footnoteRef":
                    return SpecialCharacterType.FootnoteReference;
                case "separator":
                    return SpecialCharacterType.Separator;
                case "tab":
                    return SpecialCharacterType.Tab;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes the five kinds back to the tokens that ToInlineCharacterType reads, so the pair
        /// reproduces its input; other values throw.
        /// </summary>
        public static string FromInlineCharacterTypeToBreakType(SpecialCharacterType breakType)
        {
            switch (breakType)
            {
                case SpecialCharacterType.AnnotationReference:
                    return "annotationRef";
                case SpecialCharacterType.ContinuationSeparator:
                    return "continuationSeparator";
                case SpecialCharacterType.FootnoteReference:
                    return "footnoteRef";
                case SpecialCharacterType.Separator:
                    return "separator";
                case SpecialCharacterType.Tab:
                    return "tab";
                default:
                    throw NotSupported(breakType);
            }
        }

        /// <summary>
        /// Reads page orientation. Only the two lowercase tokens are accepted, so "Landscape" with
        /// a capital letter throws.
        /// </summary>
        public static Orientation ToOrientation(string value)
        {
            switch (value)
            {
                case "portrait":
                    return Orientation.Portrait;
                case "landscape":
                    return Orientation.Landscape;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToOrientation. An undefined enum value throws, and its message shows the
        /// number, for example "Unsupported value '7' for Orientation type."
        /// </summary>
        public static string FromOrientation(Orientation value)
        {
            switch (value)
            {
                case Orientation.Landscape:
                    return "landscape";
                case Orientation.Portrait:
                    return "portrait";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reads when line numbering restarts. "newSection" and "newPage" map to RestartEachSection
        /// and RestartEachPage, and "continuous" maps to Continuous.
        /// </summary>
        public static LineNumberRestartSetting ToLineNumberRestartSetting(string value)
        {
            switch (value)
            {
                case "continuous":
                    return LineNumberRestartSetting.Continuous;
                case "newSection":
                    return LineNumberRestartSetting.RestartEachSection;
                case "newPage":
                    return LineNumberRestartSetting.RestartEachPage;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToLineNumberRestartSetting over the same three members.
        /// </summary>
        public static string FromLineNumberRestartSetting(LineNumberRestartSetting value)
        {
            switch (value)
            {
                case LineNumberRestartSetting.Continuous:
                    return "continuous";
                case LineNumberRestartSetting.RestartEachSection:
                    return "newSection";
                case LineNumberRestartSetting.RestartEachPage:
                    return "newPage";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Highlight palette shared by both highlight conversions, in which Empty stands for the
        /// "none" token. It is declared before its reverse map below because static field
        /// initialisers run in textual order. If it came after toHighlightColorMap, that
        /// initialiser would see null and type initialisation would fail.
        /// </summary>
        static readonly IDictionary<Color, string> fromHighlightColorMap = new Dictionary<Color, string>()
		{
			{ Color.Black, "black" },
			{ Color.Blue, "blue" },
			{ Color.Cyan, "cyan" },
			{ Color.DarkBlue, "darkBlue" },
			{ Color.DarkCyan, "darkCyan" },
			{ Color.DarkGray, "darkGray" },
			{ Color.DarkGreen, "darkGreen" },
			{ Color.DarkMagenta, "darkMagenta" },
			{ Color.DarkRed, "darkRed" },
			{ Color.DarkYellow, "darkYellow" },
			{ Color.Green, "green" },
			{ Color.LightGray, "lightGray" },
			{ Color.Magenta, "magenta" },
			{ Color.Empty, "none" },
			{ Color.Red, "red" },
			{ Color.White, "white" },
			{ Color.Yellow, "yellow" },
		};

        /// <summary>
        /// Built by swapping each key and value. ToDictionary throws on a duplicate key, so the
        /// highlight tokens above must stay distinct or the class cannot initialise.
        /// </summary>
        static readonly IDictionary<string, Color> toHighlightColorMap = fromHighlightColorMap.ToDictionary(_ => _.Value, _ => _.Key);

        /// <summary>
        /// Looks the token up case-sensitively in the reversed palette: "darkRed" gives DarkRed and
        /// "none" gives Empty.
        /// </summary>
        public static Color ToHighlightColor(string value)
        {
            try
            {
                return toHighlightColorMap[value];
            }
            catch (KeyNotFoundException)
            {
                // A missing token becomes a NotSupportedException, the same exception type the
                // switch-based readers throw. A null token is not caught here, because Dictionary
                // throws ArgumentNullException for a null key.
                throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes a highlight color. Only the seventeen palette entries are accepted; any other
        /// color, such as one that FromColor would write only as hex, throws NotSupportedException
        /// through the catch below.
        /// </summary>
        public static string FromHighlightColor(Color highlightColor)
        {
            try
            {
                return fromHighlightColorMap[highlightColor];
            }
            catch (KeyNotFoundException)
            {
                throw NotSupported(highlightColor);
            }
        }

        /// <summary>
        /// Reads the frame a horizontal position is measured from. The eight tokens map to
        /// same-named members, and other tokens throw.
        /// </summary>
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
        {
            switch (value)
            {
                case "character":
                    return HorizontalPositionAnchor.Character;
                case "column":
                    return HorizontalPositionAnchor.Column;
                case "insideMargin":
                    return HorizontalPositionAnchor.InsideMargin;
                case "leftMargin":
                    return HorizontalPositionAnchor.LeftMargin;
                case "margin":
                    return HorizontalPositionAnchor.Margin;
                case "outsideMargin":
                    return HorizontalPositionAnchor.OutsideMargin;
                case "page":
                    return HorizontalPositionAnchor.Page;
                case "rightMargin":
                    return HorizontalPositionAnchor.RightMargin;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToHorizontalPositionAnchor over the same eight members.
        /// </summary>
        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
        {
            switch (anchor)
            {
                case HorizontalPositionAnchor.Character:
                    return "character";
                case HorizontalPositionAnchor.Column:
                    return "column";
                case HorizontalPositionAnchor.InsideMargin:
                    return "insideMargin";
                case HorizontalPositionAnchor.LeftMargin:
                    return "leftMargin";
                case HorizontalPositionAnchor.Margin:
                    return "margin";
                case HorizontalPositionAnchor.OutsideMargin:
                    return "outsideMargin";
                case HorizontalPositionAnchor.Page:
                    return "page";
                case HorizontalPositionAnchor.RightMargin:
                    return "rightMargin";
                default:
                    throw NotSupported(anchor);
            }
        }

        /// <summary>
        /// Reads whether a horizontal position is given as an alignment keyword ("align") or as a
        /// numeric offset ("posOffset").
        /// </summary>
        public static HorizontalPositionType ToHorizontalPositionType(string value)
        {
            switch (value)
            {
                case "align":
                    return HorizontalPositionType.Alignment;
                case "posOffset":
                    return HorizontalPositionType.Offset;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes the two kinds back; other values throw.
        /// </summary>
        public static string FromHorizontalPositionType(HorizontalPositionType positionType)
        {
            switch (positionType)
            {
                case HorizontalPositionType.Alignment:
                    return "align";
                case HorizontalPositionType.Offset:
                    return "posOffset";
                default:
                    throw NotSupported(positionType);
            }
        }

        /// <summary>
        /// Vertical counterpart of ToHorizontalPositionAnchor. "line", "paragraph", "topMargin" and
        /// "bottomMargin" appear only here, while the margin and page tokens it shares with the
        /// horizontal reader map to the vertical enum's own members.
        /// </summary>
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
        {
            switch (value)
            {
                case "bottomMargin":
                    return VerticalPositionAnchor.BottomMargin;
                case "insideMargin":
                    return VerticalPositionAnchor.InsideMargin;
                case "line":
                    return VerticalPositionAnchor.Line;
                case "margin":
                    return VerticalPositionAnchor.Margin;
                case "outsideMargin":
                    return VerticalPositionAnchor.OutsideMargin;
                case "page":
                    return VerticalPositionAnchor.Page;
                case "paragraph":
                    return VerticalPositionAnchor.Paragraph;
                case "topMargin":
                    return VerticalPositionAnchor.TopMargin;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToVerticalPositionAnchor over the same eight members.
        /// </summary>
        public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor)
        {
            switch (anchor)
            {
                case VerticalPositionAnchor.BottomMargin:
                    return "bottomMargin";
                case VerticalPositionAnchor.InsideMargin:
                    return "insideMargin";
                case VerticalPositionAnchor.Line:
                    return "line";
                case VerticalPositionAnchor.Margin:
                    return "margin";
                case VerticalPositionAnchor.OutsideMargin:
                    return "outsideMargin";
                case VerticalPositionAnchor.Page:
                    return "page";
                case VerticalPositionAnchor.Paragraph:
                    return "paragraph";
                case VerticalPositionAnchor.TopMargin:
                    return "topMargin";
                default:
                    throw NotSupported(anchor);
            }
        }

        /// <summary>
        /// Takes the same two tokens as the horizontal reader and maps them to the vertical enum.
        /// </summary>
        public static VerticalPositionType ToVerticalPositionType(string value)
        {
            switch (value)
            {
                case "align":
                    return VerticalPositionType.Alignment;
                case "posOffset":
                    return VerticalPositionType.Offset;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToVerticalPositionType; other values throw.
        /// </summary>
        public static string FromVerticalPositionType(VerticalPositionType positionType)
        {
            switch (positionType)
            {
                case VerticalPositionType.Alignment:
                    return "align";
                case VerticalPositionType.Offset:
                    return "posOffset";
                default:
                    throw NotSupported(positionType);
            }
        }

        /// <summary>
        /// Reads the unit of a table width: "auto" gives Auto, "dxa" gives Point and "pct" gives
        /// Percentage. The enum is named with its full Tables namespace.
        /// </summary>
        public static RalsaLin.Office.Document.Tables.TableWidthUnit ToTableWidthUnit(string value)
        {
            switch (value)
            {
                case "auto":
                    return RalsaLin.Office.Document.Tables.TableWidthUnit.Auto;
                case "dxa":
                    return RalsaLin.Office.Document.Tables.TableWidthUnit.Point;
                case "pct":
                    return RalsaLin.Office.Document.Tables.TableWidthUnit.Percentage;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToTableWidthUnit; Point is written back as "dxa".
        /// </summary>
        public static string FromTableWidthUnit(RalsaLin.Office.Document.Tables.TableWidthUnit unit)
        {
            switch (unit)
            {
                case RalsaLin.Office.Document.Tables.TableWidthUnit.Auto:
                    return "auto";
                case RalsaLin.Office.Document.Tables.TableWidthUnit.Percentage:
                    return "pct";
                case RalsaLin.Office.Document.Tables.TableWidthUnit.Point:
                    return "dxa";
                default:
                    throw NotSupported(unit);
            }
        }

        /// <summary>
        /// Reads the row height rule. Unlike ToLineSpacingRule, this method accepts only the
        /// spelling "exact", and "exactly" throws.
        /// </summary>
        public static RalsaLin.Office.Document.Tables.TableRowHeightRule ToTableRowHeightRule(string value)
        {
            switch (value)
            {
                case "atLeast":
                    return RalsaLin.Office.Document.Tables.TableRowHeightRule.AtLeast;
                case "auto":
                    return RalsaLin.Office.Document.Tables.TableRowHeightRule.Auto;
                case "exact":
                    return RalsaLin.Office.Document.Tables.TableRowHeightRule.Exact;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes "exact" for Exact, the same token the reader above accepts, so a row height rule
        /// keeps its token through a read and a write.
        /// </summary>
        public static string FromTableRowHeightRule(RalsaLin.Office.Document.Tables.TableRowHeightRule heightRule)
        {
            switch (heightRule)
            {
                case RalsaLin.Office.Document.Tables.TableRowHeightRule.AtLeast:
                    return "atLeast";
                case RalsaLin.Office.Document.Tables.TableRowHeightRule.Auto:
                    return "auto";
                case RalsaLin.Office.Document.Tables.TableRowHeightRule.Exact:
                    return "exact";
                default:
                    throw NotSupported(heightRule);
            }
        }

        /// <summary>
        /// Reads the text flow code of a table cell. Codes ending in "V" select the AndRotate
        /// variants, "tbRl" gives RightToLeft and "tb" gives TopToBottom.
        /// </summary>
        public static RalsaLin.Office.Document.Tables.TableCellTextDirection ToTableCellTextDirection(string value)
        {
            switch (value)
            {
                case "btLr":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.BottomToTop;
                case "lrTb":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.LeftToRight;
                case "lrTbV":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.LeftToRightAndRotate;
                case "tb":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.TopToBottom;
                case "tbLrV":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.TopToBottomAndRotate;
                case "tbRl":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.RightToLeft;
                case "tbRlV":
                    return RalsaLin.Office.Document.Tables.TableCellTextDirection.RightToLeftAndRotate;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToTableCellTextDirection over the same seven members.
        /// </summary>
        public static string FromTableCellTextDirection(RalsaLin.Office.Document.Tables.TableCellTextDirection textDirection)
        {
            switch (textDirection)
            {
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.BottomToTop:
                    return "btLr";
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.LeftToRight:
                    return "lrTb";
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.LeftToRightAndRotate:
                    return "lrTbV";
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.TopToBottom:
                    return "tb";
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.TopToBottomAndRotate:
                    return "tbLrV";
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.RightToLeft:
                    return "tbRl";
                case RalsaLin.Office.Document.Tables.TableCellTextDirection.RightToLeftAndRotate:
                    return "tbRlV";
                default:
                    throw NotSupported(textDirection);
            }
        }
        /// <summary>
        /// Reads vertical alignment; the markup token "center" corresponds to the model's Middle.
        /// </summary>
        public static VerticalAlignment ToVerticalAlignment(string value)
        {
            switch (value)
            {
                case "bottom":
                    return VerticalAlignment.Bottom;
                case "center":
                    return VerticalAlignment.Middle;
                case "top":
                    return VerticalAlignment.Top;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToVerticalAlignment, writing Middle as "center".
        /// </summary>
        public static string FromVerticalAlignment(VerticalAlignment verticalAlignment)
        {
            switch (verticalAlignment)
            {
                case VerticalAlignment.Bottom:
                    return "bottom";
                case VerticalAlignment.Middle:
                    return "center";
                case VerticalAlignment.Top:
                    return "top";
                default:
                    throw NotSupported(verticalAlignment);
            }
        }

        #endregion Common

        #region Document

        /// <summary>
        /// Finds the field type from the start of a field instruction text. Only the first word is
        /// examined, so arguments and switches after it never affect the result. An unknown first
        /// word gives Unset rather than an exception, and a null value throws
        /// NullReferenceException at TrimStart.
        /// </summary>
        public static FieldType ToFieldType(string value)
        {
            value = value.TrimStart(); // ignore leading whitespace.

            // An instruction that opens with two double quotes is treated as a symbol field before
            // any name lookup is tried.
            if (value.StartsWith("\"\""))
                return FieldType.Symbol;

            FieldType fieldType;
            // The name ends at the first space, tab or backslash. For " PAGE \* MERGEFORMAT", the
            // trimmed text has a space at index 4, which ends the name "PAGE", and that maps to
            // Page.
            int nameEnd = value.IndexOfAny(new[] { ' ', '\t', '\\' });
            // With no delimiter the whole text is the name. An empty instruction therefore gives
            // an empty name, which finds nothing and yields Unset.
            string name = nameEnd < 0 ? value : value.Substring(0, nameEnd);
            // The map ignores case, so "page" and "Page" both give Page. A formula needs a
            // delimiter after "=": "= 2+3" gives Formula, while "=2+3" yields Unset.
            if (toFieldTypeMap.TryGetValue(name, out fieldType))
            {
                return fieldType;
            }

            return FieldType.Unset;
        }

        /// <summary>
        /// Returns the uppercase keyword from the reversed map, so Page gives "PAGE". Unset, or any
        /// member not in the table, throws KeyNotFoundException rather than NotSupportedException.
        /// </summary>
        public static string FromFieldType(FieldType fieldType)
        {
            return fromFieldTypeMap[fieldType];
        }

        /// <summary>
        /// Keyword table for ToFieldType, compared with OrdinalIgnoreCase. It must stay above
        /// fromFieldTypeMap, whose initialiser reads it, because static initialisers run from top
        /// to bottom.
        /// </summary>
        static readonly IDictionary<string, FieldType> toFieldTypeMap = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase)
		{
			{ "CREATEDATE", FieldType.CreateDate },
			{ "DATE", FieldType.Date },
			{ "EDITTIME", FieldType.EditTime },
			{ "PRINTDATE", FieldType.PrintDate },
			{ "SAVEDATE", FieldType.SaveDate },
			{ "TIME", FieldType.Time },
			{ "COMPARE", FieldType.Compare },
			{ "DOCVARIABLE", FieldType.DocVariable },
			{ "GOTOBUTTON", FieldType.GoToButton },
			{ "IF", FieldType.If },
			{ "MACROBUTTON", FieldType.MacroButton },
			{ "PRINT", FieldType.Print },
			{ "AUTHOR", FieldType.Author },
			{ "COMMENTS", FieldType.Comments },
			{ "DOCPROPERTY", FieldType.DocProperty },
			{ "FILENAME", FieldType.FileName },
			{ "FILESIZE", FieldType.FileSize },
			{ "INFO", FieldType.Info },
			{ "KEYWORDS", FieldType.Keywords },
			{ "LASTSAVEDBY", FieldType.LastSavedBy },
			{ "NUMCHARS", FieldType.NumChars },
			{ "NUMPAGES", FieldType.NumPages },
			{ "NUMWORDS", FieldType.NumWords },
			{ "SUBJECT", FieldType.Subject },
			{ "TEMPLATE", FieldType.Template },
			{ "TITLE", FieldType.Title },
			{ "=", FieldType.Formula },
			{ "ADVANCE", FieldType.Advance },
			{ "EQ", FieldType.Eq },
			{ "SYMBOL", FieldType.Symbol },
			{ "INDEX", FieldType.Index },
			{ "RD", FieldType.RD },
			{ "TA", FieldType.TA },
			{ "TC", FieldType.TC },
			{ "TOA", FieldType.TOA },
			{ "TOC", FieldType.TOC },
			{ "XE", FieldType.XE },
			{ "AUTOTEXT", FieldType.AutoText },
			{ "AUTOTEXTLIST", FieldType.AutoTextList },
			{ "BIBLIOGRAPHY", FieldType.Bibliography },
			{ "CITATION", FieldType.Citation },
			{ "HYPERLINK", FieldType.Hyperlink },
			{ "INCLUDEPICTURE", FieldType.IncludePicture },
			{ "INCLUDETEXT", FieldType.IncludeText },
			{ "LINK", FieldType.Link },
			{ "NOTEREF", FieldType.NoteRef },
			{ "PAGEREF", FieldType.PageRef },
			{ "QUOTE", FieldType.Quote },
			{ "REF", FieldType.Ref },
			{ "STYLEREF", FieldType.StyleRef },
			{ "ADDRESSBLOCK", FieldType.AddressBlock },
			{ "ASK", FieldType.Ask },
			{ "DATABASE", FieldType.Database },
			{ "FILLIN", FieldType.FillIn },
			{ "GREETINGLINE", FieldType.GreetingLine },
			{ "MERGEFIELD", FieldType.MergeField },
			{ "MERGEREC", FieldType.MergeRec },
			{ "MERGESEQ", FieldType.MergeSeq },
			{ "NEXT", FieldType.Next },
			{ "NEXTIF", FieldType.NextIf },
			{ "SET", FieldType.Set },
			{ "SKIPIF", FieldType.SkipIf },
			{ "AUTONUM", FieldType.AutoNum },
			{ "AUTONUMLGL", FieldType.AutoNumLgl },
			{ "AUTONUMOUT", FieldType.AutoNumOut },
			{ "BARCODE", FieldType.BarCode },
			{ "LISTNUM", FieldType.ListNum },
			{ "PAGE", FieldType.Page },
			{ "REVNUM", FieldType.RevNum },
			{ "SECTION", FieldType.Section },
			{ "SECTIONPAGES", FieldType.SectionPages },
			{ "SEQ", FieldType.Seq },
			{ "USERADDRESS", FieldType.UserAddress },
			{ "USERINITIALS", FieldType.UserInitials },
			{ "USERNAME", FieldType.UserName },
			{ "FORMCHECKBOX", FieldType.FormCheckBox },
			{ "FORMDROPDOWN", FieldType.FormDropDown },
			{ "FORMTEXT", FieldType.FormText },
		};

        /// <summary>
        /// Reversed with ToDictionary, which throws during type initialisation if two keywords ever
        /// share a FieldType. The reversed dictionary uses the default comparer, which for an enum
        /// key is plain value equality.
        /// </summary>
        static readonly IDictionary<FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(_ => _.Value, _ => _.Key);

        /// <summary>
        /// Reads the header/footer kind. The token picks even, default or first page, and isHeader
        /// picks the header or footer member of that kind; (false, "first") gives FirstPageFooter.
        /// </summary>
        public static HeaderFooterType FromHeaderFooterType(bool isHeader, string value)
        {
            switch (value)
            {
                case "even":
                    return isHeader ? HeaderFooterType.EvenPageHeader : HeaderFooterType.EvenPageFooter;
                case "default":
                    return isHeader ? HeaderFooterType.DefaultPageHeader : HeaderFooterType.DefaultPageFooter;
                case "first":
                    return isHeader ? HeaderFooterType.FirstPageHeader : HeaderFooterType.FirstPageFooter;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// The header and footer members of a kind write the same token. The header/footer
        /// distinction must therefore be carried separately, as the isHeader argument carries it on
        /// the read side.
        /// </summary>
        public static string ToHeaderFooterType(HeaderFooterType value)
        {
            switch (value)
            {
                case HeaderFooterType.DefaultPageFooter:
                case HeaderFooterType.DefaultPageHeader:
                    return "default";
                case HeaderFooterType.EvenPageFooter:
                case HeaderFooterType.EvenPageHeader:
                    return "even";
                case HeaderFooterType.FirstPageFooter:
                case HeaderFooterType.FirstPageHeader:
                    return "first";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reads a tab stop alignment. The token "num" maps to List, and "clear" has its own
        /// alignment member.
        /// </summary>
        public static TabStopAlignment ToTabStopAlignment(string value)
        {
            switch (value)
            {
                case "bar":
                    return TabStopAlignment.Bar;
                case "center":
                    return TabStopAlignment.Center;
                case "clear":
                    return TabStopAlignment.Clear;
                case "decimal":
                    return TabStopAlignment.Decimal;
                case "left":
                    return TabStopAlignment.Left;
                case "num":
                    return TabStopAlignment.List;
                case "right":
                    return TabStopAlignment.Right;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToTabStopAlignment, writing List as "num".
        /// </summary>
        public static string FromTabStopAlignment(TabStopAlignment alignment)
        {
            switch (alignment)
            {
                case TabStopAlignment.Bar:
                    return "bar";
                case TabStopAlignment.Center:
                    return "center";
                case TabStopAlignment.Clear:
                    return "clear";
                case TabStopAlignment.Decimal:
                    return "decimal";
                case TabStopAlignment.Left:
                    return "left";
                case TabStopAlignment.List:
                    return "num";
                case TabStopAlignment.Right:
                    return "right";
                default:
                    throw NotSupported(alignment);
            }
        }

        /// <summary>
        /// Reads the kind of leader that fills a tab stop. Six tokens are known, and others throw.
        /// </summary>
        public static TabStopLeader ToTabStopLeader(string value)
        {
            switch (value)
            {
                case "dot":
                    return TabStopLeader.Dot;
                case "heavy":
                    return TabStopLeader.Heavy;
                case "hyphen":
                    return TabStopLeader.Hyphen;
                case "middleDot":
                    return TabStopLeader.MiddleDot;
                case "none":
                    return TabStopLeader.None;
                case "underscore":
                    return TabStopLeader.Underscore;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToTabStopLeader over the same six members.
        /// </summary>
        public static string FromTabStopLeader(TabStopLeader leader)
        {
            switch (leader)
            {
                case TabStopLeader.Dot:
                    return "dot";
                case TabStopLeader.Heavy:
                    return "heavy";
                case TabStopLeader.Hyphen:
                    return "hyphen";
                case TabStopLeader.MiddleDot:
                    return "middleDot";
                case TabStopLeader.None:
                    return "none";
                case TabStopLeader.Underscore:
                    return "underscore";
                default:
                    throw NotSupported(leader);
            }
        }

        /// <summary>
        /// Maps a core document property element name to the built-in property. Matching is
        /// literal, so names with the "dc:" prefix must arrive with it: "dc:creator" gives Author
        /// and "lastModifiedBy" gives LastAuthor.
        /// </summary>
        public static BuiltInDocumentProperty? FromCoreBuiltInDocumentProperty(string value)
        {
            switch (value)
            {
                case "category":
                    return BuiltInDocumentProperty.Category;
                case "contentStatus":
                    return BuiltInDocumentProperty.ContentStatus;
                case "dc:creator":
                    return BuiltInDocumentProperty.Author;
                case "dc:description":
                    return BuiltInDocumentProperty.Comments;
                case "dc:identifier":
                    return BuiltInDocumentProperty.Identifier;
                case "dc:language":
                    return BuiltInDocumentProperty.Language;
                case "dc:subject":
                    return BuiltInDocumentProperty.Subject;
                case "dc:title":
                    return BuiltInDocumentProperty.Title;
                case "keywords":
                    return BuiltInDocumentProperty.Keywords;
                case "lastModifiedBy":
                    return BuiltInDocumentProperty.LastAuthor;
                case "revision":
                    return BuiltInDocumentProperty.RevisionNumber;
                case "version":
                    return BuiltInDocumentProperty.Version;
                default:
                    // Unknown names return null instead of throwing, so callers must test the
                    // nullable result.
                    return null;
            }
        }

        /// <summary>
        /// Inverse of FromCoreBuiltInDocumentProperty. Members that are not core properties,
        /// including the app properties handled further down, yield null.
        /// </summary>
        public static string ToCoreBuiltInDocumentProperty(BuiltInDocumentProperty value)
        {
            switch (value)
            {
                case BuiltInDocumentProperty.Category:
                    return "category";
                case BuiltInDocumentProperty.ContentStatus:
                    return "contentStatus";
                case BuiltInDocumentProperty.Author:
                    return "dc:creator";
                case BuiltInDocumentProperty.Comments:
                    return "dc:description";
                case BuiltInDocumentProperty.Identifier:
                    return "dc:identifier";
                case BuiltInDocumentProperty.Language:
                    return "dc:language";
                case BuiltInDocumentProperty.Subject:
                    return "dc:subject";
                case BuiltInDocumentProperty.Title:
                    return "dc:title";
                case BuiltInDocumentProperty.Keywords:
                    return "keywords";
                case BuiltInDocumentProperty.LastAuthor:
                    return "lastModifiedBy";
                case BuiltInDocumentProperty.RevisionNumber:
                    return "revision";
                case BuiltInDocumentProperty.Version:
                    return "version";
                default:
                    return null;
            }
        }

        /// <summary>
        /// Maps an extended (app) property element name, matched case-sensitively, to the built-in
        /// property. "TotalTime" gives TotalEditingTime, and unknown names give null.
        /// </summary>
        public static BuiltInDocumentProperty? FromAppBuiltInDocumentProperty(string value)
        {
            switch (value)
            {
                case "Application":
                    return BuiltInDocumentProperty.Application;
                case "AppVersion":
                    return BuiltInDocumentProperty.AppVersion;
                case "Characters":
                    return BuiltInDocumentProperty.Characters;
                case "CharactersWithSpaces":
                    return BuiltInDocumentProperty.CharactersWithSpaces;
                case "Company":
                    return BuiltInDocumentProperty.Company;
                case "HyperlinkBase":
                    return BuiltInDocumentProperty.HyperlinkBase;
                case "Lines":
                    return BuiltInDocumentProperty.Lines;
                case "Manager":
                    return BuiltInDocumentProperty.Manager;
                case "Pages":
                    return BuiltInDocumentProperty.Pages;
                case "Paragraphs":
                    return BuiltInDocumentProperty.Paragraphs;
                case "Template":
                    return BuiltInDocumentProperty.Template;
                case "TotalTime":
                    return BuiltInDocumentProperty.TotalEditingTime;
                case "Words":
                    return BuiltInDocumentProperty.Words;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Inverse of FromAppBuiltInDocumentProperty. A member outside this group, such as a core
        /// property, returns null instead of throwing.
        /// </summary>
        public static string ToAppBuiltInDocumentProperty(BuiltInDocumentProperty value)
        {
            switch (value)
            {
                case BuiltInDocumentProperty.Application:
                    return "Application";
                case BuiltInDocumentProperty.AppVersion:
                    return "AppVersion";
                case BuiltInDocumentProperty.Characters:
                    return "Characters";
                case BuiltInDocumentProperty.CharactersWithSpaces:
                    return "CharactersWithSpaces";
                case BuiltInDocumentProperty.Company:
                    return "Company";
                case BuiltInDocumentProperty.HyperlinkBase:
                    return "HyperlinkBase";
                case BuiltInDocumentProperty.Lines:
                    return "Lines";
                case BuiltInDocumentProperty.Manager:
                    return "Manager";
                case BuiltInDocumentProperty.Pages:
                    return "Pages";
                case BuiltInDocumentProperty.Paragraphs:
                    return "Paragraphs";
                case BuiltInDocumentProperty.Template:
                    return "Template";
                case BuiltInDocumentProperty.TotalEditingTime:
                    return "TotalTime";
                case BuiltInDocumentProperty.Words:
                    return "Words";
                default:
                    return null;
            }
        }

        /// <summary>
        /// Reads the view type. Only "normal", "outline", "print" and "web" are recognised, and any
        /// other token throws.
        /// </summary>
        public static ViewType FromViewType(string value)
        {
            switch (value)
            {
                case "normal":
                    return ViewType.NormalView;
                case "outline":
                    return ViewType.OutlineView;
                case "print":
                    return ViewType.PrintView;
                case "web":
                    return ViewType.WebView;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Writes all seven view members, including "master", "preview" and "reading". The string
        /// overload above throws on those three tokens if they are read back.
        /// </summary>
        public static string FromViewType(ViewType value)
        {
            switch (value)
            {
                case ViewType.MasterView:
                    return "master";
                case ViewType.NormalView:
                    return "normal";
                case ViewType.OutlineView:
                    return "outline";
                case ViewType.PrintPreview:
                    return "preview";
                case ViewType.PrintView:
                    return "print";
                case ViewType.ReadingView:
                    return "reading";
                case ViewType.WebView:
                    return "web";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Describes one custom property value type: its XML type name, the CLR type it maps to,
        /// and delegates that parse content into that type and format it back.
        /// </summary>
        sealed class CustomPropertyMetadata
        {
            public CustomPropertyMetadata(string name, Type clrType, Func<object, string> toName, Func<string, object> parse, Func<object, string> toString)
            {
                this.Name = name;
                this.ClrType = clrType;
                this.ToName = toName;
                this.Parse = parse;
                // The ToString property hides object.ToString, so metadata.ToString(value) calls
                // this delegate with an argument rather than describing the metadata object.
                this.ToString = toString;
            }

            public string Name { get; private set; }
            public Type ClrType { get; private set; }
            /// <summary>
            /// In each entry of the table below, ToName holds the same formatting as ToString.
            /// </summary>
            public Func<object, string> ToName { get; private set; }
            public Func<string, object> Parse { get; private set; }
            public Func<object, string> ToString { get; private set; }
        }

        /// <summary>
        /// Table of supported custom property types. Order matters: when several entries share a
        /// CLR type, the first one is used for writing, so strings are written as "vt:lpstr" while
        /// both string type names are accepted when reading. Numbers use invariant culture.
        /// DateTime values use the round-trip "o" pattern and are parsed with AdjustToUniversal,
        /// which returns a time given with a zone or offset as UTC.
        /// </summary>
        static readonly IList<CustomPropertyMetadata> customPropertyMetadataSet = new CustomPropertyMetadata[]
		{
			new CustomPropertyMetadata(
				"vt:lpstr",
				typeof(string),
				item => (string) item,
				value => value,
				item => (string) item
			),
			new CustomPropertyMetadata(
				"vt:lpwstr",
				typeof(string),
				item => (string) item,
				value => value,
				item => (string) item
			),
			new CustomPropertyMetadata(
				"vt:i4",
				typeof(int),
				item => ((int) item).ToString(CultureInfo.InvariantCulture),
				value => Int32.Parse(value, CultureInfo.InvariantCulture),
				item => ((int) item).ToString(CultureInfo.InvariantCulture)
			),
			new CustomPropertyMetadata(
				"vt:r8",
				typeof(double),
				item => ((double) item).ToString(CultureInfo.InvariantCulture),
				value => Double.Parse(value, CultureInfo.InvariantCulture),
				item => ((double) item).ToString(CultureInfo.InvariantCulture)
			),
			new CustomPropertyMetadata(
				"vt:filetime",
				typeof(DateTime),
				item => ((DateTime) item).ToString("o"),
				value => DateTime.Parse(value, CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal),
				item => ((DateTime) item).ToString("o")
			),
		};

        /// <summary>
        /// Reader lookup keyed by XML type name. ToDictionary throws at type initialisation if two
        /// entries share a name, and keys are compared with the default ordinal, case-sensitive
        /// comparer.
        /// </summary>
        static readonly IDictionary<string, CustomPropertyMetadata> toCustomPropertyMetadataMap = customPropertyMetadataSet.ToDictionary(item => item.Name);
        /// <summary>
        /// Writer lookup keyed by exact CLR type. Grouping first keeps only the earliest entry for
        /// each type, so the two string entries do not collide.
        /// </summary>
        static readonly IDictionary<Type, CustomPropertyMetadata> fromCustomPropertyMetadataMap = customPropertyMetadataSet.GroupBy(item => item.ClrType).ToDictionary(group => group.Key, group => group.First());

        /// <summary>
        /// Parses custom property content with the metadata for its XML type name; ("vt:i4", "42")
        /// gives the boxed int 42. An unknown type name returns null, while malformed content
        /// throws from the parser, for example FormatException from Int32.Parse.
        /// </summary>
        public static object FromCustomProperty(string xmlTypeName, string content)
        {
            CustomPropertyMetadata metadata;
            if (toCustomPropertyMetadataMap.TryGetValue(xmlTypeName, out metadata))
            {
                return metadata.Parse(content);
            }
            return null;
        }

        /// <summary>
        /// Chooses the XML type name and the text for a custom property value; 1.5 gives ("vt:r8",
        /// "1.5"). A null value throws at GetType.
        /// </summary>
        public static void ToCustomProperty(object value, out string xmlTypeName, out string content)
        {
            CustomPropertyMetadata metadata;
            // The lookup uses the exact runtime type. A long or a float therefore finds no entry,
            // even though int and double do, and goes to the fallback below.
            if (fromCustomPropertyMetadataMap.TryGetValue(value.GetType(), out metadata))
            {
                xmlTypeName = metadata.Name;
                content = metadata.ToString(value);
            }
            else
            {
                // Unlisted types are written under the string type's name, "vt:lpstr", with the
                // value's own ToString text. Reading that back yields a string, not the original
                // type.
                xmlTypeName = fromCustomPropertyMetadataMap[typeof(string)].Name;
                content = value.ToString();
            }
        }

        /// <summary>
        /// Reads how a section begins. "continuous" corresponds to SamePage, and the other tokens
        /// map to same-named members.
        /// </summary>
        public static SectionStart ToSectionStart(string value)
        {
            switch (value)
            {
                case "nextColumn":
                    return SectionStart.NextColumn;
                case "nextPage":
                    return SectionStart.NextPage;
                case "oddPage":
                    return SectionStart.OddPage;
                case "continuous":
                    return SectionStart.SamePage;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToSectionStart, writing SamePage as "continuous".
        /// </summary>
        public static string FromSectionStart(SectionStart value)
        {
            switch (value)
            {
                case SectionStart.NextColumn:
                    return "nextColumn";
                case SectionStart.NextPage:
                    return "nextPage";
                case SectionStart.OddPage:
                    return "oddPage";
                case SectionStart.SamePage:
                    return "continuous";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reads the kind of a text form field; six tokens map one to one onto same-named members.
        /// </summary>
        public static FormTextType ToFormTextType(string value)
        {
            switch (value)
            {
                case "regular":
                    return FormTextType.Regular;
                case "number":
                    return FormTextType.Number;
                case "date":
                    return FormTextType.Date;
                case "currentTime":
                    return FormTextType.CurrentTime;
                case "currentDate":
                    return FormTextType.CurrentDate;
                case "calculated":
                    return FormTextType.Calculated;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToFormTextType over the same six members.
        /// </summary>
        public static string FromFormTextType(FormTextType value)
        {
            switch (value)
            {
                case FormTextType.Regular:
                    return "regular";
                case FormTextType.Number:
                    return "number";
                case FormTextType.Date:
                    return "date";
                case FormTextType.CurrentTime:
                    return "currentTime";
                case FormTextType.CurrentDate:
                    return "currentDate";
                case FormTextType.Calculated:
                    return "calculated";
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Reads the document's editing restriction. Five tokens are known, and others throw
        /// through NotSupported.
        /// </summary>
        public static EditingRestrictionType ToEditingRestrictionType(string value)
        {
            switch (value)
            {
                case "readOnly":
                    return EditingRestrictionType.ReadOnly;
                case "comments":
                    return EditingRestrictionType.Comments;
                case "trackedChanges":
                    return EditingRestrictionType.TrackedChanges;
                case "forms":
                    return EditingRestrictionType.Forms;
                case "none":
                    return EditingRestrictionType.None;
                default:
                    throw NotSupported(value);
            }
        }

        /// <summary>
        /// Inverse of ToEditingRestrictionType over the same five members.
        /// </summary>
        public static string FromEditingRestrictionType(EditingRestrictionType value)
        {
            switch (value)
            {
                case EditingRestrictionType.ReadOnly:
                    return "readOnly";
                case EditingRestrictionType.Comments:
                    return "comments";
                case EditingRestrictionType.TrackedChanges:
                    return "trackedChanges";
                case EditingRestrictionType.Forms:
                    return "forms";
                case EditingRestrictionType.None:
                    return "none";
                default:
                    // Unlike the other writers, this default throws a NotSupportedException whose
                    // message does not name the value or its type.
                    throw new NotSupportedException();
            }
        }

        #endregion Document

        #region Common Convert Methods

        /// <summary>
        /// Turns a hexadecimal symbol character code into its decimal text: "F020" becomes "61472"
        /// and "0041" becomes "65". Dropping leading zeros leaves the value unchanged, but an
        /// all-zero code becomes empty and Int32.Parse throws FormatException. More than eight
        /// significant digits throw OverflowException.
        /// </summary>
        public static string SymbolCharToString(string symbolChar)
        {
            // remove leading zeros and convert from hexadecimal to decimal
            return Int32.Parse(symbolChar.TrimStart('0'), NumberStyles.AllowHexSpecifier).ToString();
        }

        /// <summary>
        /// Builds an exception, without throwing it, whose message names a type label and value
        /// given by the caller; ("Color", "x") gives "Unsupported value 'x' for Color type." The
        /// caller throws the result.
        /// </summary>
        public static NotSupportedException NotSupported(string valueType, string value)
        {
            return new NotSupportedException($"Unsupported value '{value}' for {valueType} type.");
        }

        /// <summary>
        /// Gives the same message with the label taken from T. T cannot be inferred from a string
        /// argument, so it must be written out, as in NotSupported&lt;Orientation&gt;("x").
        /// </summary>
        public static NotSupportedException NotSupported<T>(string value)
        {
            return new NotSupportedException($"Unsupported value '{value}' for {typeof(T).Name} type.");
        }

        /// <summary>
        /// The switch defaults in this class call this overload. T is inferred from the argument,
        /// so a string token reports "String" and an enum value reports its enum name;
        /// NotSupported(Orientation.Portrait) would read "Unsupported value 'Portrait' for
        /// Orientation type."
        /// </summary>
        public static NotSupportedException NotSupported<T>(T value)
        {
            return new NotSupportedException($"Unsupported value '{value}' for {typeof(T).Name} type.");
        }

        #endregion Common Convert Methods
    }
}
