/*
 * Holds the named numbers that guide formulas read while one shape of a given size is evaluated.
 * The constructor converts the point width and height with FromPoints and stores them under "w"
 * and "h". It then evaluates the built-in guide list in order, and each formula reads earlier
 * results through the indexer. Callers then add the shape's own adjust values and guides with Set.
 * Each of those is evaluated against everything stored so far, so the order of calls decides which
 * names a formula can see.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.DrawingML
{
    internal sealed class AdjustContext
    {
        /// <summary>
        /// Names are matched with ordinal comparison, so lookups are exact and case-sensitive. The
        /// capacity of 32 is only a starting size, and the dictionary grows as guides are added.
        /// </summary>
        private readonly Dictionary<string, double> dictionary = new Dictionary<string, double>(32, StringComparer.Ordinal);
        public AdjustContext(double widthPt, double heightPt)
        {
            // These must be stored before the built-in guides are evaluated, because many of them
            // read "w" and "h". Width and Height keep the same converted values that the
            // dictionary holds.
            this["w"] = Width = AdjustGuideFormula.FromPoints(widthPt);
            this["h"] = Height = AdjustGuideFormula.FromPoints(heightPt);
            this.Set(predefinedGuides);
        }

        public double Width { get; }

        public double Height { get; }

        /// <summary>
        /// Guides are evaluated strictly in array order. A formula can only refer to names that
        /// were stored before it, and a later guide with a repeated name replaces the earlier
        /// value.
        /// </summary>
        public void Set(AdjustGuide[] guides)
        {
            for (int i = 0; i < guides.Length; i++)
                this.Set(guides[i]);
        }

        /// <summary>
        /// The formula is calculated against this context, so it reads the current values of any
        /// names it uses. The result is then stored under the guide's name, overwriting any value
        /// already there.
        /// </summary>
        public void Set(AdjustGuide guide) => this[guide.Name] = guide.Formula.Calculate(this);

        public double this[string name]
        {
            // An unknown name makes the Dictionary indexer throw KeyNotFoundException. A formula
            // that refers to a guide not yet set fails here.
            get { return this.dictionary[name]; }
            // The setter adds a new name or replaces an existing one, with no error for a
            // duplicate.
            set { this.dictionary[name] = value; }
        }

        /// <summary>
        /// The order of this list matters because each entry is evaluated as it is reached. "ss"
        /// comes before "ssd2", "ssd4" and the other entries built on it. Every entry reads only
        /// "w", "h" or names defined above it. "b" and "r" copy the value of "h" and "w", and "l"
        /// and "t" are the literal 0.
        /// </summary>
        private static readonly AdjustGuide[] predefinedGuides = new[]
        {
            new AdjustGuide("3cd4", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 16200000)),
            new AdjustGuide("3cd8", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 8100000)),
            new AdjustGuide("5cd8", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 13500000)),
            new AdjustGuide("7cd8", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 18900000)),
            new AdjustGuide("b", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, "h")),
            new AdjustGuide("cd2", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 10800000)),
            new AdjustGuide("cd4", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 5400000)),
            new AdjustGuide("cd8", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 2700000)),
            new AdjustGuide("hc", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 2)),
            new AdjustGuide("hd2", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 2)),
            new AdjustGuide("hd4", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 4)),
            new AdjustGuide("hd5", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 5)),
            new AdjustGuide("hd6", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 6)),
            new AdjustGuide("hd8", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 8)),
            new AdjustGuide("l", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 0)),
            new AdjustGuide("ls", new AdjustGuideFormula(AdjustGuideFormulaType.MaximumValue, "w", "h")),
            new AdjustGuide("r", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, "w")),
            new AdjustGuide("ss", new AdjustGuideFormula(AdjustGuideFormulaType.MinimumValue, "w", "h")),
            new AdjustGuide("ssd2", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "ss", 1, 2)),
            new AdjustGuide("ssd4", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "ss", 1, 4)),
            new AdjustGuide("ssd6", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "ss", 1, 6)),
            new AdjustGuide("ssd8", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "ss", 1, 8)),
            new AdjustGuide("t", new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue, 0)),
            new AdjustGuide("vc", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 2)),
            new AdjustGuide("wd2", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 2)),
            new AdjustGuide("wd4", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 4)),
            new AdjustGuide("wd5", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 5)),
            new AdjustGuide("wd6", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 6)),
            new AdjustGuide("wd8", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 8)),
            new AdjustGuide("wd10", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 10)),
            new AdjustGuide("wd3", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 3)),
            new AdjustGuide("hd3", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "h", 1, 3)),
            new AdjustGuide("wd12", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 12)),
            new AdjustGuide("wd32", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "w", 1, 32)),
            new AdjustGuide("ssd16", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "ss", 1, 16)),
            new AdjustGuide("ssd32", new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide, "ss", 1, 32))
        };
    }
}
