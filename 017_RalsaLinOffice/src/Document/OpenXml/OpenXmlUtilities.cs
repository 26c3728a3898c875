/*
 * Static helpers for OpenXML documents: they read an item from an optional format provider, scale
 * table widths into stored units, pick an unused relationship id, and test a border set for
 * uniform or visible borders.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenXml
{
    using Tables;
    using StyleImplementation;

    internal static class OpenXmlUtilities
    {
        public const char softHyphen = '\u00AD';
        public const char noBreakHyphen = '‑';
        public static readonly char[] textSeparators = new char[] { softHyphen, noBreakHyphen };

        public static T GetFormatData<T>(IFormatProvider<T> formatProvider)
            where T:FormatData<T>
        {
            if (formatProvider != null) return formatProvider.Item;
            return default(T);
        }

        /// <summary>
        /// Points become twentieths of a point (10 pt gives 200) and percentages become fiftieths
        /// of a percent (100% gives 5000); other units stay as they are.
        /// </summary>
        public static double GetTableWidthFactor(TableWidthUnit unit)
        {
            switch (unit)
            {
                case TableWidthUnit.Point: return 20;
                case TableWidthUnit.Percentage: return 50;
                default: return 1;
            }
        }

        /// <summary>
        /// Starts one past the dictionary size and climbs until the key is free; with rId1 and rId3
        /// present, it tries rId3, which is taken, and returns rId4.
        /// </summary>
        public static string GetNotUsedRelationshipId(IDictionary<string, Relationship> rels)
        {
            int i = rels.Count + 1;
            string s = "rId" + i.ToString();
            while (rels.ContainsKey(s))
            {
                s = "rId" + (++i).ToString();
            }
            return s;
        }

        public static bool AllBordersEqual(MultipleBorders borders,SingleBorder border,params SingleBorderType[] borderTypes)
        {
            if (borders == null) return false;

            // Only an explicit null checks every border in the set; a call with no types passes an
            // empty array, which skips the loop and returns true.
            if (borderTypes == null)
            {
                foreach (SingleBorder b in borders)
                {
                    if (b != border) return false;
                }
            }
            else
            {
                int supportedCount = 0;
                foreach (SingleBorderType type in borders.SupportedBorderTypes)
                {
                    supportedCount++;
                }
                foreach (SingleBorderType type in borderTypes)
                {
                    SingleBorder? b = borders.GetBorder(type);
                    // A border type the set doesn't return counts as unequal.
                    if (b == null || b.Value != border) return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Absent borders are skipped, and an empty type list gives false.
        /// </summary>
        public static bool HasBorders(MultipleBorders borders, params SingleBorderType[] borderTypes)
        {
            if (borders == null) return false;

            int hasCount = 0;

            if (borderTypes == null)
            {
                foreach (SingleBorder b in borders)
                {
                    if (b.Style != BorderStyle.None) hasCount++;
                }
            }
            else
            {
                foreach (SingleBorderType type in borderTypes)
                {
                    SingleBorder? b = borders.GetBorder(type);
                    if (b != null && (b.Value.Style != BorderStyle.None)) hasCount++;
                }
            }

            return hasCount > 0;
        }
    }
}        
