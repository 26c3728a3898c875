/*
 * Builds nine-entry arrays of ListLevelFormatData, one array per ListTemplateType value, where
 * array index i holds the format for nesting level i + 1. Create is the entry point: it passes the
 * type to CreateLevels, which switches to one private factory per template, and then sets Start to
 * 1 on each non-null level that the factory returned. The factories read no shared state and write
 * none, and each call builds new arrays and new format objects. A caller can therefore change what
 * it receives without affecting later calls. Numbered templates set NumFmt, LvlText, LvlJc and
 * PPr, bullet templates also set RPr with a FontsData, and the None template pairs
 * NumberStyle.None with a one-space LvlText.
 */
using System;
using System.Windows;
namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// The class has no fields, so calls share no state through it. All template data lives in
    /// array literals inside the factory methods. In every template, index 0 is the outermost level
    /// and index 8 the deepest. Each level's LeftIndentation is 36 times its one-based position;
    /// for example index 4 gives 5 × 36 = 180, and index 8 gives 9 × 36 = 324.
    /// </summary>
    internal static class ListLevelCreator
    {
        /// <summary>
        /// Returns the level formats for the given template, with Start set to 1 on each level.
        /// None of the factories assign Start, so this loop is the only place in this class where
        /// the starting value is chosen, and it applies to every template at once. Giving one
        /// template a different start needs a branch on type here, or a Start value in that factory
        /// plus a change to this loop so it no longer overwrites it. An unknown type throws inside
        /// CreateLevels before the loop runs, so no half-prepared array is handed back.
        /// </summary>
        public static ListLevelFormatData[] Create(ListTemplateType type)
        {
            // CreateLevels returns an array built during this call, so the in-place writes below
            // touch only this result and never a cached or shared instance.
            ListLevelFormatData[] result = ListLevelCreator.CreateLevels(type);
            // The bound comes from result.Length rather than a fixed nine. If a factory returned
            // more or fewer levels, this loop would still visit each one without going out of
            // range.
            for (int i = 0; i < result.Length; i++)
            {
                // The element is read once into a local so that the null test and the assignment
                // below act on the same reference.
                ListLevelFormatData listLevelFormatData = result[i];
                // Null entries are skipped rather than dereferenced. Every factory in this class
                // fills all nine slots with new objects, so with the data shown every level passes
                // this test and receives a Start value.
                if (listLevelFormatData != null)
                {
                    // Start is a nullable int, and null is the value it holds when nothing was
                    // set. Wrapping 1 in int? stores an explicit 1. This applies to the bullet and
                    // None templates as well as the numbered ones, so every returned level carries
                    // Start = 1 whatever its NumFmt.
                    listLevelFormatData.Start = new int?(1);
                }
            }
            // This is the same array instance that CreateLevels produced, changed in place. No
            // copy is made between the factory and the caller.
            return result;
        }
        /// <summary>
        /// Maps each ListTemplateType value to its private factory and returns that factory's array
        /// unchanged; setting Start is left to Create. Fourteen values are handled by name. Any
        /// other value, such as an integer cast to the enum that matches none of the cases, reaches
        /// the default branch and throws. There is no fallback template, so adding an enum member
        /// without adding a case here makes Create throw for that member.
        /// </summary>
        private static ListLevelFormatData[] CreateLevels(ListTemplateType type)
        {
            // A switch on the enum picks exactly one factory. Each case returns straight away, so
            // no case falls through to another.
            switch (type)
            {
                // The seven numbered templates come first. Their factories differ only at index 0,
                // and indices 1 through 8 hold the same values in all seven. A change to a deeper
                // level therefore has to be repeated in each numbered factory to keep them alike.
                case ListTemplateType.NumberWithDot:
                    return ListLevelCreator.CreateNumberWithDot();
                // This template uses the same layout as NumberWithDot, except that level 1's
                // LvlText closes with ')' instead of '.'.
                case ListTemplateType.NumberWithBracket:
                    return ListLevelCreator.CreateNumberWithBracket();
                // Level 1 uses NumberStyle.UpperRoman with right alignment. The deeper levels
                // follow the shared numbered layout.
                case ListTemplateType.UpperRomanNumberWithDot:
                    return ListLevelCreator.CreateUpperRomanWithDot();
                // Level 1 uses NumberStyle.UpperLetter with no LvlJc. The deeper levels follow the
                // shared numbered layout.
                case ListTemplateType.UpperLetterWithDot:
                    return ListLevelCreator.CreateUpperLetterWithDot();
                // Level 1 uses NumberStyle.LowerLetter with a ')' ending. Level 2 also uses
                // LowerLetter but ends in '.'.
                case ListTemplateType.LowerLetterWithBracket:
                    return ListLevelCreator.CreateLoweLetterWithBracket();
                // Levels 1 and 2 both use NumberStyle.LowerLetter with a '.' ending. They differ
                // only in the placeholder digit and in LeftIndentation.
                case ListTemplateType.LowerLetterWithDot:
                    return ListLevelCreator.CreateLowerLetterWithDot();
                // Level 1 uses NumberStyle.LowerRoman with right alignment. This matches the
                // format used at levels 3, 6 and 9, except for SpecialIndentation.
                case ListTemplateType.LowerRomanNumberWithDot:
                    return ListLevelCreator.CreateLowerRomanNumberWithDot();
                // The six bullet templates come next. They share indices 1 through 8 exactly and
                // differ only in the LvlText string and font at index 0.
                case ListTemplateType.Bullet:
                    return ListLevelCreator.CreateBullet();
                // The first level's marker and font are the pair that CreateBullet uses at its
                // second level.
                case ListTemplateType.BulletCircle:
                    return ListLevelCreator.CreateBulletCircle();
                // The method name is used here as it is declared below. The first level reuses the
                // marker and font from CreateBullet's third level.
                case ListTemplateType.BulletSquare:
                    return ListLevelCreator.CrateBulletSquare();
                // The first level uses a marker string that no other template in this class uses.
                case ListTemplateType.BulletDiamonds:
                    return ListLevelCreator.CreateBulletDiamonds();
                // The first level uses a marker string that no other template in this class uses.
                case ListTemplateType.BulletArrow:
                    return ListLevelCreator.CreateBulletArrow();
                // The first level uses a marker string that no other template in this class uses.
                case ListTemplateType.BulletCheckmark:
                    return ListLevelCreator.CreateBulletCheckmark();
                // Every level is given NumberStyle.None and a single-space LvlText. It keeps the
                // same 36-step LeftIndentation as the other templates, so nesting depth still
                // moves the text.
                case ListTemplateType.None:
                    return ListLevelCreator.CreateNone();
                // This branch is reached by any value that none of the fourteen cases above match.
                default:
                    // The second argument sets ParamName to "type", the name of this method's
                    // parameter, so a caller catching ArgumentException can tell which argument
                    // was rejected. The exception escapes through Create unchanged, because Create
                    // has no handler.
                    throw new ArgumentException("Not supported list template type.", "type");
            }
        }
        /// <summary>
        /// Builds the dotted numbered template. Its levels repeat a three-step cycle. Indices 0, 3
        /// and 6 leave NumFmt unset. Indices 1, 4 and 7 use LowerLetter. Indices 2, 5 and 8 use
        /// LowerRoman with LvlJc Right and a SpecialIndentation of 9 instead of 18. LvlText at
        /// index i is '%' followed by i + 1 and a dot; for example index 5 holds "%6.".
        /// </summary>
        private static ListLevelFormatData[] CreateNumberWithDot()
        {
            // The array literal fixes the count at nine entries, indices 0 through 8. Neither
            // Create nor CreateLevels checks this count.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // NumFmt is not assigned on this level, so the object keeps whatever value
                    // ListLevelFormatData gives it at construction; indices 3 and 6 behave the
                    // same way. LeftIndentation starts at 36, and each later level adds 36, up to
                    // 324 at index 8. SpecialIndentation stays at 18 except on the three
                    // right-aligned levels.
                    LvlText = "%1.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// Builds the bracketed numbered template. It matches CreateNumberWithDot everywhere except
        /// index 0, whose LvlText ends in ')'. Levels 2 through 9 keep their dotted LvlText, so
        /// only the outermost level gets the bracket ending. The two methods hold separate literal
        /// copies, so an edit to a shared level in one method is not seen by the other.
        /// </summary>
        private static ListLevelFormatData[] CreateNumberWithBracket()
        {
            // There are nine entries, and only index 0 differs from the dotted numbered template.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // As in the dotted template, NumFmt is left unset on this level. The closing
                    // ')' in LvlText is the only value here that differs from
                    // CreateNumberWithDot's first level.
                    LvlText = "%1)",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// Builds the template whose first level uses UpperRoman. Index 0 sets NumFmt to UpperRoman
        /// and LvlJc to Right but keeps SpecialIndentation at 18. The LowerRoman levels at indices
        /// 2, 5 and 8 are also right-aligned but use 9. So right alignment does not always go with
        /// the smaller SpecialIndentation in this class. Indices 1 through 8 match the shared
        /// numbered layout.
        /// </summary>
        private static ListLevelFormatData[] CreateUpperRomanWithDot()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from the
            // dotted numbered template.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // This is the only level in the class that uses NumberStyle.UpperRoman. Its
                    // LvlText "%1." is the same as in the dotted template, so NumFmt and LvlJc are
                    // what set it apart.
                    NumFmt = new NumberStyle?(NumberStyle.UpperRoman),
                    LvlText = "%1.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// Builds the template whose first level uses UpperLetter. Unlike the UpperRoman template,
        /// index 0 has no LvlJc, and its SpecialIndentation stays at 18. Indices 1 through 8 are
        /// the shared numbered levels, so the letter case switches from upper at level 1 to lower
        /// at level 2.
        /// </summary>
        private static ListLevelFormatData[] CreateUpperLetterWithDot()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from the
            // dotted numbered template.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // This is the only level in the class that uses NumberStyle.UpperLetter. LvlJc
                    // is not set here, so this level keeps the ListLevelFormatData default for
                    // alignment.
                    NumFmt = new NumberStyle?(NumberStyle.UpperLetter),
                    LvlText = "%1.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// The method name is used as it stands. It builds the lower-letter template with a bracket
        /// ending. Index 0 and index 1 both use NumberStyle.LowerLetter, so the first two levels
        /// share a numbering style. They are told apart by their endings, "%1)" against "%2.", and
        /// by LeftIndentation, 36 against 72. Indices 1 through 8 are the shared numbered levels.
        /// </summary>
        private static ListLevelFormatData[] CreateLoweLetterWithBracket()
        {
            // The array has nine entries. Only index 0 differs from CreateLowerLetterWithDot, and
            // only in the ')' ending of its LvlText.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // This level combines LowerLetter with a ')' ending. No other numbered level
                    // in the class has that pairing, and it sets no LvlJc.
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%1)",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// Builds the template whose first two levels both use LowerLetter with a dot. For example,
        /// index 0 holds "%1." at LeftIndentation 36, and index 1 holds "%2." at 72. NumFmt and
        /// ending are the same, so placeholder digit and indentation are the only things that
        /// separate them. Indices 2 through 8 match the other numbered templates.
        /// </summary>
        private static ListLevelFormatData[] CreateLowerLetterWithDot()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from the
            // dotted numbered template.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // Setting NumFmt here is what sets this template apart from
                    // CreateNumberWithDot, whose first level leaves NumFmt unassigned.
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%1.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// Builds the template whose first level uses LowerRoman. Index 0 and index 2 both use
        /// LowerRoman with right alignment, but index 0 keeps SpecialIndentation 18 while index 2
        /// uses 9. This shows that the smaller value follows the level position in the cycle and
        /// not the numbering style. Indices 1 through 8 are the shared numbered levels.
        /// </summary>
        private static ListLevelFormatData[] CreateLowerRomanNumberWithDot()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from the
            // dotted numbered template.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // This level uses the same NumFmt and LvlJc as indices 2, 5 and 8. Only its
                    // placeholder digit, LeftIndentation and SpecialIndentation differ from those
                    // levels.
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%1.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%2.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%3.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%4.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%5.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%6.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(9.0)
                    }
                },
                new ListLevelFormatData
                {
                    LvlText = "%7.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerLetter),
                    LvlText = "%8.",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.LowerRoman),
                    LvlText = "%9.",
                    LvlJc = new HorizontalAlignment?(HorizontalAlignment.Right),
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(9.0)
                    }
                }
            };
        }
        /// <summary>
        /// Builds the base bullet template. Every level sets NumFmt to Bullet and gives RPr a
        /// FontsData built from a font name. The LvlText and font pairs repeat every three levels:
        /// indices 0, 3 and 6 share one pair, indices 1, 4 and 7 use the literal "o" with a second
        /// font, and indices 2, 5 and 8 share a third pair. No level sets LvlJc, and
        /// SpecialIndentation is 18 at every depth, unlike the numbered templates.
        /// </summary>
        private static ListLevelFormatData[] CreateBullet()
        {
            // The array has nine entries. Indices 1 through 8 are repeated exactly in each of the
            // other five bullet factories.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // The LvlText here is a single private-use code point, and Unicode gives such
                    // code points no standard glyph. What is drawn therefore depends on the font
                    // set in RPr on the same level, so change the string and the font together.
                    // Each level gets its own new CharacterFormatData and FontsData, so no font
                    // object is shared between levels or between calls.
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                }
            };
        }
        /// <summary>
        /// Builds the bullet template that opens with the "o" marker. Index 0 uses the same string
        /// and font that CreateBullet uses at index 1, so levels 1 and 2 look alike and differ only
        /// in LeftIndentation, 36 against 72. From index 1 onward every entry matches CreateBullet.
        /// </summary>
        private static ListLevelFormatData[] CreateBulletCircle()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from
            // CreateBullet.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // LvlText here is the plain ASCII letter "o". It is paired with the same font
                    // name used at every other "o" level in the bullet templates.
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                }
            };
        }
        /// <summary>
        /// The method name is used as it is declared. It builds the bullet template whose first
        /// level takes the string and font that CreateBullet uses at index 2. Index 0 and index 2
        /// therefore carry the same marker and differ only in LeftIndentation, 36 against 108.
        /// Indices 1 through 8 match CreateBullet.
        /// </summary>
        private static ListLevelFormatData[] CrateBulletSquare()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from
            // CreateBullet.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // This level reuses a string and font that already appear at indices 2, 5 and
                    // 8, so no new font enters the template.
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                }
            };
        }
        /// <summary>
        /// Builds a bullet template whose first-level LvlText appears nowhere else in this class.
        /// It uses the same font that CreateBullet uses at indices 2, 5 and 8. Indices 1 through 8
        /// match CreateBullet, so only level 1 sets this template apart.
        /// </summary>
        private static ListLevelFormatData[] CreateBulletDiamonds()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from
            // CreateBullet.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // A single private-use code point is paired with the font set in RPr below. As
                    // with every bullet level here, the drawn glyph depends on that pairing and
                    // not on the string alone.
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF076",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                }
            };
        }
        /// <summary>
        /// Builds a bullet template whose first-level LvlText is a private-use code point used
        /// nowhere else in this class. Its font is the one CreateBullet uses at indices 2, 5 and 8.
        /// Indices 1 through 8 match CreateBullet, so editing a deeper level here leaves the other
        /// bullet factories unchanged.
        /// </summary>
        private static ListLevelFormatData[] CreateBulletArrow()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from
            // CreateBullet.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // The only change from CreateBullet is this level's string and font. PPr keeps
                    // the shared 36 and 18 values.
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0D8",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                }
            };
        }
        /// <summary>
        /// Builds a bullet template whose first-level LvlText is another private-use code point
        /// found only here. It uses the same font as the other single-character first levels in
        /// CrateBulletSquare, CreateBulletDiamonds and CreateBulletArrow. Indices 1 through 8 match
        /// CreateBullet.
        /// </summary>
        private static ListLevelFormatData[] CreateBulletCheckmark()
        {
            // The array has nine entries. Index 0 is the only one whose values differ from
            // CreateBullet.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // This string and font pair appears only at this level in the whole class.
                    // Replacing it affects this one template and no other.
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0FC",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0B7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Symbol")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "o",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Courier New")
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.Bullet),
                    LvlText = "\uF0A7",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    },
                    RPr = new CharacterFormatData
                    {
                        Fonts = new FontsData("Wingdings")
                    }
                }
            };
        }
        /// <summary>
        /// Builds the template with no visible numbering. Every level uses NumberStyle.None and an
        /// LvlText of exactly one space, not an empty string. None of the levels set LvlJc or RPr,
        /// so those keep their construction defaults. SpecialIndentation is 18 at all nine levels,
        /// including indices 2, 5 and 8, where the numbered templates use 9. LeftIndentation still
        /// grows by 36 per level, from 36 up to 324.
        /// </summary>
        private static ListLevelFormatData[] CreateNone()
        {
            // The array has nine entries, the same count as every other template, so a None list
            // can nest as deeply as the others.
            return new ListLevelFormatData[]
            {
                new ListLevelFormatData
                {
                    // NumFmt is set explicitly to NumberStyle.None rather than left unassigned.
                    // This template does not rely on whatever default ListLevelFormatData holds.
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(36.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(72.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(108.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(144.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(180.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(216.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(252.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(288.0),
                        SpecialIndentation = new double?(18.0)
                    }
                },
                new ListLevelFormatData
                {
                    NumFmt = new NumberStyle?(NumberStyle.None),
                    LvlText = " ",
                    PPr = new ParagraphFormatData
                    {
                        LeftIndentation = new double?(324.0),
                        SpecialIndentation = new double?(18.0)
                    }
                }
            };
        }
    }
}
