/*
 * Static conversion helpers. As shown, GetFormatData returns null for any provider, and
 * FromRtfUnit and ToRtfUnit return 0 whatever the value and unit, so a round trip maps every
 * number to 0.
 */
namespace RalsaLin.Office.Document.Rtf
{
    using RalsaLin.Office.Document.Num;
    using RalsaLin.Office.Document.StyleImplementation;
    using RalsaLin.Office.Exceptions;
    using System;
    using Tables = RalsaLin.Office.Document.Tables;

    internal static class RtfUtilities
    {
        #region Methods

        /// <summary>
        /// The constraint to the class FormatData&lt;T&gt; makes T a reference type, which is what
        /// allows null to be returned.
        /// </summary>
        public static T GetFormatData<T>(IFormatProvider<T> formatProvider) where T : FormatData<T>
        {
            return null;
        }

        public static double FromRtfUnit(int value, RtfUnit rtfUnit)
        {
            return 0.0;
        }

        public static int ToRtfUnit(double value, RtfUnit rtfUnit)
        {
            return 0;
        }

        #endregion
    }
}
