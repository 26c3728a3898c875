/*
 * Converts integer values in RTF measurement units to and from doubles, and reads format data from
 * a provider that may be absent. FromRtfUnit divides by a fixed factor for each unit, and
 * ToRtfUnit multiplies by the same factor and rounds, so a round trip can drop fractions of a
 * unit.
 */
using System;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Provides utility methods for the RTF Package.
    /// </summary>
    internal static class RtfUtilities
    {
        public static T GetFormatData<T>(IFormatProvider<T> formatProvider) where T : FormatData<T>
        {
            // A null provider yields default(T) instead of throwing.
            return formatProvider != null ? formatProvider.Item : default(T);
        }

        public static double FromRtfUnit(int value, RtfUnit rtfUnit)
        {
            switch (rtfUnit)
            {
                case RtfUnit.HalfPts:
                    return value / 2.0;
                case RtfUnit.QuarterPts:
                    return value / 4.0;
                case RtfUnit.Twips:
                    // Twenty twips make one unit of the result, so 30 twips gives 1.5.
                    return value / 20.0;
                case RtfUnit.Lines:
                    return value / 240.0;
                case RtfUnit.EMU:
                    return value / (12700.0);
                case RtfUnit.CharUnit100:
                    // One hundredth of a character unit is taken as 12 points divided by 100, so
                    // 100 gives 12.0.
                    return value * 12.0 / 100.0;
                // Units without a case pass the value through unchanged.
                default:
                    return value;
            }
        }

        public static int ToRtfUnit(double value, RtfUnit rtfUnit)
        {
            switch (rtfUnit)
            {
                case RtfUnit.HalfPts:
                    return (int)Math.Round(value * 2);
                case RtfUnit.QuarterPts:
                    return (int)Math.Round(value * 4);
                case RtfUnit.Twips:
                    // Math.Round rounds halves to even, so 0.125 times 20, exactly 2.5, becomes 2
                    // rather than 3.
                    return (int)Math.Round(value * 20);
                case RtfUnit.Lines:
                    return (int)Math.Round(value * 12 * 20);
                case RtfUnit.EMU:
                    return (int)Math.Round(value * 12700);
                case RtfUnit.CharUnit100:
                    return (int)Math.Round(value / 12.0 * 100);
                default:
                    // Unlike the other cases this truncates toward zero, so 1.7 becomes 1.
                    return (int)value;
            }
        }
    }
}
