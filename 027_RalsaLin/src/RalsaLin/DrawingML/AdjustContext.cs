/*
 * Evaluates DrawingML shape guides into named numbers for one shape size. The constructor stores
 * "w" and "h" from the point size and then evaluates the built-in guide table. Callers then add a
 * geometry's own values and guides with Set, in order. Each formula is computed against this same
 * context, so it can read any name stored before it. Results live in one shared string-keyed table
 * that later sets overwrite.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.DrawingML;

sealed class AdjustContext
{
    /// <summary>
    /// Set walks this table by index, which makes the array order the evaluation order. An entry
    /// that names another guide must come after it. For example, "ssd2" reads "ss", so "ss" is
    /// listed first. "w" and "h" are stored by the constructor before this table runs, so entries
    /// such as "hc" can read them.
    /// </summary>
    static readonly AdjustGuide[] predefinedGuides =
    [
        new AdjustGuide("3cd4",     new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    16200000)),
        new AdjustGuide("3cd8",     new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    8100000)),
        new AdjustGuide("5cd8",     new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    13500000)),
        new AdjustGuide("7cd8",     new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    18900000)),
        new AdjustGuide("b",        new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    "h")),
        new AdjustGuide("cd2",      new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    10800000)),
        new AdjustGuide("cd4",      new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    5400000)),
        new AdjustGuide("cd8",      new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    2700000)),
        new AdjustGuide("hc",       new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 2)),
        new AdjustGuide("hd2",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 2)),
        new AdjustGuide("hd4",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 4)),
        new AdjustGuide("hd5",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 5)),
        new AdjustGuide("hd6",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 6)),
        new AdjustGuide("hd8",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 8)),
        new AdjustGuide("l",        new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    0)),
        new AdjustGuide("ls",       new AdjustGuideFormula(AdjustGuideFormulaType.MaximumValue,    "w", "h")),
        new AdjustGuide("r",        new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    "w")),
        new AdjustGuide("ss",       new AdjustGuideFormula(AdjustGuideFormulaType.MinimumValue,    "w", "h")),
        new AdjustGuide("ssd2",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "ss", 1, 2)),
        new AdjustGuide("ssd4",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "ss", 1, 4)),
        new AdjustGuide("ssd6",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "ss", 1, 6)),
        new AdjustGuide("ssd8",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "ss", 1, 8)),
        new AdjustGuide("t",        new AdjustGuideFormula(AdjustGuideFormulaType.LiteralValue,    0)),
        new AdjustGuide("vc",       new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 2)),
        new AdjustGuide("wd2",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 2)),
        new AdjustGuide("wd4",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 4)),
        new AdjustGuide("wd5",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 5)),
        new AdjustGuide("wd6",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 6)),
        new AdjustGuide("wd8",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 8)),
        new AdjustGuide("wd10",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 10)),
        new AdjustGuide("wd3",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 3)),
        new AdjustGuide("hd3",      new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "h", 1, 3)),
        new AdjustGuide("wd12",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 12)),
        new AdjustGuide("wd32",     new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "w", 1, 32)),
        new AdjustGuide("ssd16",    new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "ss", 1, 16)),
        new AdjustGuide("ssd32",    new AdjustGuideFormula(AdjustGuideFormulaType.MultiplyDivide,  "ss", 1, 32)),
    ];

    /// <summary>
    /// Width and Height keep the converted values the constructor stored as "w" and "h". Writing
    /// those names again through the indexer doesn't change these properties.
    /// </summary>
    public double Width { get; }
    public double Height { get; }

    /// <summary>
    /// The comparer is ordinal, so names are matched case-sensitively: "W" and "w" are separate
    /// keys. The starting capacity of 32 is only a hint, and the table grows past it.
    /// </summary>
    readonly Dictionary<string, double> dictionary = new Dictionary<string, double>(32, StringComparer.Ordinal);

    public AdjustContext(double widthPt, double heightPt)
    {
        // Width and Height are set first because every size-based predefined guide reads them.
        this["w"] = Width = AdjustGuideFormula.FromPoints(widthPt);
        this["h"] = Height = AdjustGuideFormula.FromPoints(heightPt);

        Set(predefinedGuides);
    }

    /// <summary>
    /// Guides are computed one after another, so each sees the results of the ones before it in the
    /// same array. A repeated name keeps its last result.
    /// </summary>
    public void Set(AdjustGuide[] guides)
    {
        for (int i = 0; i < guides.Length; i++)
            Set(guides[i]);
    }

    public void Set(AdjustGuide guide)
    {
        // The formula receives this context so it can look up earlier names. Its result replaces
        // any value already stored under that name.
        this[guide.Name] = guide.Formula.Calculate(this);
    }

    /// <summary>
    /// Reading a name that was never set throws KeyNotFoundException from the dictionary. Writing
    /// adds the name or overwrites it.
    /// </summary>
    public double this[string name]
    {
        get => dictionary[name];
        set => dictionary[name] = value;
    }
}
