using External.Fixed.Structure;
namespace RalsaLin.Document.OpenXml
{
    using System;
    using System.Collections.Generic;

    using RalsaLin.Document;
    using RalsaLin.Document.StyleImplementation;
    using RalsaLin.Document.Tables;

    /// <summary>
    /// Contains utilities related to Open XML SDK.
    /// </summary>
    internal static class OpenXmlUtilities
    {
        /// <summary>
        /// Represents the soft hyphen character.
        /// </summary>
        public const char softHyphen = '\u00ad';

        /// <summary>
        /// Represents the non-breaking hyphen character.
        /// </summary>
        public const char noBreakHyphen = '\u2011';

        /// <summary>
        /// Represents a group of text separators.
        /// </summary>
        public static readonly char[] textSeparators = new char[] { softHyphen, noBreakHyphen };

        /// <summary>
        /// Gets the format data from a specified format provider.
        /// </summary>
        /// <typeparam name="T">
        /// Any type implements <see cref="FormatData&lt;T&gt;"/>.
        /// </typeparam>
        /// <param name="formatProvider">
        /// An object implements <see cref="IFormatProvider"/> to provide format data.
        /// </param>
        /// <returns>
        /// Format information for the current object.
        /// </returns>
        public static T GetFormatData<T>(RalsaLin.Document.StyleImplementation.IFormatProvider<T> formatProvider) where T : FormatData<T>
        {
            if (formatProvider != null)
            {
                return formatProvider.Item;
            }

            return null;
        }

        /// <summary>
        /// Gets the conversion factor for table width.
        /// </summary>
        /// <param name="unit">
        /// A value specifies the width unit.
        /// </param>
        /// <returns>
        /// The conversion factor.
        /// </returns>
        public static double GetTableWidthFactor(TableWidthUnit unit)
        {
            switch (unit)
            {
                case TableWidthUnit.Point:
                    // Open XML stores point widths in twentieths of a point, so 36 points becomes
                    // 720.
                    return 5.0 * 4.0;
                case TableWidthUnit.Percentage:
                    // Open XML stores percentage widths in fiftieths of a percent, so 50 percent
                    // becomes 2500.
                    return 5.0 * 10.0;
                default:
                    // Any other unit is passed through unscaled.
                    return 1.0;
            }
        }

        /// <summary>
        /// Gets an available relationship ID.
        /// </summary>
        /// <param name="rels">
        /// Existing relationships.
        /// </param>
        /// <returns>
        /// An available relationship ID.
        /// </returns>
        public static string GetNotUsedRelationshipId(IDictionary<string, Relationship> rels)
        {
            // Starting at Count + 1 usually lands on a free ID at once. With three relationships
            // the first candidate is "rId4". If "rId4" is already taken, the loop tries "rId5" and
            // so on. A null dictionary throws here.
            int num = rels.Count + 1;
            string text = "rId" + num;
            // The loop ends because the dictionary is finite, so some later number is always free.
            while (rels.ContainsKey(text))
            {
                num++;
                text = "rId" + num;
            }

            return text;
        }

        /// <summary>
        /// Returns a Boolean value indicating whether all the four borders are the same as the given border type.
        /// </summary>
        /// <param name="borders">
        /// An object represents multiple border information.
        /// </param>
        /// <param name="border">
        /// An object represents single border information.
        /// </param>
        /// <param name="borderTypes">
        /// Border types to compare with.
        /// </param>
        /// <returns>
        /// true if all the four borders are the same as the given border type; otherwise, false.
        /// </returns>
        public static bool AllBordersEqual(MultipleBorders borders, SingleBorder border, params SingleBorderType[] borderTypes)
        {
            if (borders == null)
            {
                return false;
            }

            // Null appears only when a caller passes null explicitly. Calling with no border types
            // gives an empty array, which takes the else branch.
            if (null == borderTypes)
            {
                // Without a type list, every border the collection enumerates must equal the given
                // border.
                foreach (SingleBorder sborder in borders)
                {
                    if (sborder != border)
                    {
                        return false;
                    }
                }
            }
            else
            {
                int count = 0;
                // The supported types are only counted. Their values are not compared here.
                foreach (SingleBorderType sborderType in borders.SupportedBorderTypes)
                {
                    count++;
                }

                foreach (SingleBorderType sborderType in borderTypes)
                {
                    // A type with no value counts as unequal, so an unset border makes the
                    // result false.
                    if (!borders.GetBorder(sborderType).HasValue || borders.GetBorder(sborderType).Value != border)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Returns a Boolean value indicating whether there are borders.
        /// </summary>
        /// <param name="borders">
        /// An object represents multiple border information.
        /// </param>
        /// <param name="borderTypes">
        /// Border types to check.
        /// </param>
        /// <returns>
        /// true if there's at least one effective border; otherwise, false.
        /// </returns>
        public static bool HasBorders(MultipleBorders borders, params SingleBorderType[] borderTypes)
        {
            if (borders == null)
            {
                return false;
            }

            int count = 0;
            // As above, null is distinct from an empty params array. An empty array skips both
            // loops and returns false.
            if (null == borderTypes)
            {
                foreach (SingleBorder sborder in borders)
                {
                    // A border whose style is None is present but has no visible effect, so it is
                    // not counted.
                    if (sborder.Style != BorderStyle.None)
                    {
                        count++;
                    }
                }
            }
            else
            {
                foreach (SingleBorderType sborderType in borderTypes)
                {
                    var border = borders.GetBorder(sborderType);
                    // Border types with no value are skipped rather than treated as missing
                    // borders.
                    if (border.HasValue)
                    {
                        if (border.Value.Style != BorderStyle.None)
                        {
                            count++;
                        }
                    }
                }
            }

            // A single visible border among the checked ones is enough for true.
            return count > 0;
        }
    }
}
