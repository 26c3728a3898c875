/*
 * Parses and formats e-mail style date-times such as "Tue, 25 Oct 2011 23:10:00 -0700".
 * Deserialize(Reader) runs the private parsers in a fixed order on one shared Reader: optional day
 * name, then date, time and zone. Each parser leaves the reader past trailing whitespace and
 * comments, and the result is converted to UTC. The string overload falls back to DateTime.Parse
 * when that strict parse throws. Format writes the same layout with a zone suffix chosen by
 * DateTimeKind.
 */
using System;
using System.IO;
using System.Text;
using System.Collections.Generic;

namespace RalsaLin.Mime.Serialization
{
    internal static class DateTimeSerializer
    {
        /// <summary>
        /// Consumes an optional day name and its comma, and reads nothing when the current char is
        /// not a letter. The builder's maximum capacity is three, so appending a longer name such
        /// as "Tuesday" makes StringBuilder throw.
        /// </summary>
        private static void SkipDayOfWeek(Reader input)
        {
            if (CharProcessor.IsAlpha(input.Current))
            {
                StringBuilder token = new StringBuilder(3, 3);
                // Read token
                CharProcessor.ReadToken(input, token, TokenType.Alpha, true, true);
                CharProcessor.SkipWhitespaceAndComment(input, true);

                // A day name must be followed by a comma, so "Tue 25 Oct" is rejected.
                if (input.Current != ',')
                {
                    throw new FormatException("Invalid char in date-time token. Expected ','.");
                }

                input.ReadNext();
                CharProcessor.SkipWhitespaceAndComment(input, true);
            }
        }

        private static void ParseDate(Reader input, out int day, out int month, out int year)
        {
            CharProcessor.ParseInteger(input, true, out day);
            CharProcessor.SkipWhitespaceAndComment(input, true);

            StringBuilder monthName = new StringBuilder();
            CharProcessor.ReadToken(input, monthName, TokenType.Alpha, true, true);
            CharProcessor.SkipWhitespaceAndComment(input, true);

            // The match against the invariant abbreviated names is exact and case-sensitive: "Oct"
            // gives index 9, while "oct" or "October" gives -1 and throws.
            month = Array.IndexOf(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat.AbbreviatedMonthNames, monthName.ToString());
            if (month < 0)
            {
                throw new FormatException("Invalid month value.");
            }

            // Alter for index 1 month value
            month = month + 1;

            CharProcessor.ParseInteger(input, true, out year);
            CharProcessor.SkipWhitespaceAndComment(input, true);

            // Years below 50 are taken to be in the twenty-first century (2000 - 2049),
            // other years below 1000 get 1900 added.
            if (year < 50)
            {
                // "49" becomes 2049 here, "50" takes the next branch and becomes 1950, and "2011"
                // is left unchanged.
                year = year + 2000;
            }
            else if (year < 1000)
            {
                year = year + 1900;
            }
        }

        /// <summary>
        /// Reads hours and minutes with optional seconds, allowing whitespace and comments around
        /// each colon. Seconds default to 0, so "23:10 -0700" parses as 23:10:00.
        /// </summary>
        private static void ParseTime(Reader input, out int hour, out int minute, out int second)
        {
            CharProcessor.ParseInteger(input, true, out hour);
            CharProcessor.SkipWhitespaceAndComment(input, true);

            if (input.Current != ':')
            {
                throw new FormatException("Invalid time value separator.");
            }

            input.ReadNext();
            CharProcessor.SkipWhitespaceAndComment(input, true);
            CharProcessor.ParseInteger(input, true, out minute);
            CharProcessor.SkipWhitespaceAndComment(input, true);

            if (input.Current == ':')
            {
                input.ReadNext();
                CharProcessor.SkipWhitespaceAndComment(input, true);
                CharProcessor.ParseInteger(input, true, out second);
                CharProcessor.SkipWhitespaceAndComment(input, true);
            }
            else
            {
                second = 0;
            }
        }

        /// <summary>
        /// Returns the zone as minutes east of UTC. It throws when the current char is neither a
        /// sign nor a letter.
        /// </summary>
        private static int ParseOffset(Reader input)
        {
            int offset = 0;
            if (input.Current == '+' || input.Current == '-')
            {
                // Read sign + offset value
                CharProcessor.ParseInteger(input, false, out offset);

                // Splits the hhmm number into hours and minutes. "+0530" gives 530, hour part 5
                // and 5*60+30 = 330. "-0130" gives -130; integer division truncates to -1, so -60
                // + (-30) = -90.
                int partHour = offset / 100;
                offset = partHour * 60 + (offset - partHour * 100);
            }
            else if (CharProcessor.IsAlpha(input.Current))
            {
                StringBuilder token = new StringBuilder();
                CharProcessor.ReadToken(input, token, TokenType.Alpha, false, true);

                // zone
                if (token.Length == 1)
                {
                    char c = char.ToUpperInvariant(token[0]);
                    if (c < 'A' || c == 'J' || c > 'Z')
                    {
                        throw new FormatException("Invalid time offset value");
                    }

                    // 'A' (65) gives -(65-64) = -1 and 'I' gives -9. 'K' skips 'J' and gives
                    // -(75-65) = -10, and 'M' gives -12. 'N' (78) gives +1 and 'Y' gives +12. 'Z'
                    // matches no branch and stays 0.
                    if (c < 'J')
                    {
                        offset = -(c - 64);
                    }
                    else if (c < 'N')
                    {
                        offset = -(c - 65);
                    }
                    else if (c < 'Z')
                    {
                        offset = c - 77;
                    }

                }
                else if (token.Length <= 3)
                {
                    // Only the listed names change the offset. Any other name of two or three
                    // letters, such as "UT" or "GMT", leaves it at 0.
                    switch (token.ToString().ToUpperInvariant())
                    {
                        case "EDT":
                            offset = -4; // EDT/AST
                            break;
                        case "EST":
                        case "CDT":
                            offset = -5;   // EST/CDT
                            break;
                        case "CST":
                        case "MDT":
                            offset = -6;   // CST/MDT
                            break;
                        case "MST":
                        case "PDT":
                            offset = -7;   // MST/PDT
                            break;
                        case "PST":
                            offset = -8;   // PST
                            break;
                    }
                }
                else
                {
                    throw new FormatException("Invalid time zone offset value.");
                }

                // Convert hours to minutes
                offset = offset * 60;
            }
            else
            {
                throw new FormatException("Invalid time zone offset value.");
            }

            return offset;
        }

        public static DateTime Deserialize(Reader input)
        {
            SkipDayOfWeek(input);

            // Read date
            int day, month, year;
            ParseDate(input, out day, out month, out year);

            // Read time
            int hour, minute, second;
            ParseTime(input, out hour, out minute, out second);

            //Read offset
            int offset = ParseOffset(input);

            // The fields are in the given zone, so subtracting the offset gives UTC. For 23:10 at
            // -0700 the offset is -420, and adding 420 minutes gives 06:10 on the next day, marked
            // Utc.
            return (new DateTime(year, month, day, hour, minute, second, DateTimeKind.Utc)).AddMinutes(-offset);
        }

        /// <summary>
        /// Any exception from the strict parser, including an out-of-range field, triggers
        /// DateTime.Parse with the invariant culture and AssumeLocal. That path's result is
        /// therefore not the Utc value the strict path returns. An exception from DateTime.Parse
        /// itself reaches the caller.
        /// </summary>
        public static DateTime Deserialize(string value)
        {
            try
            {
                using (Reader r = new StringReader(value))
                {
                    return Deserialize(r);
                }
            }
            catch
            {
                return DateTime.Parse(
                    value, 
                    System.Globalization.CultureInfo.InvariantCulture,
                    System.Globalization.DateTimeStyles.AllowLeadingWhite | System.Globalization.DateTimeStyles.AllowTrailingWhite | System.Globalization.DateTimeStyles.AllowInnerWhite | System.Globalization.DateTimeStyles.AssumeLocal);
            }
        }

        public static string FormatUnquoted(DateTime value)
        {
            return Format(value, false);
        }

        public static string FormatQuoted(DateTime value)
        {
            return Format(value, true);
        }

        /// <summary>
        /// Writes the value as given, without converting it. Only the suffix reflects Kind: Utc
        /// gives "+0000", Unspecified gives "-0000", and Local gives the offset from "zzz".
        /// </summary>
        public static string Format(DateTime value, bool quoted)
        {
            //"Tue, 25 Oct 2011 23:10:00 -0700"
            StringBuilder builder = new StringBuilder(31, 34);
            if (quoted)
            {
                builder.Append('\"');
            }

            builder.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "{0:ddd, d MMM yyyy HH:mm:ss} ", value);

            switch (value.Kind)
            {
                case DateTimeKind.Utc:
                    builder.Append("+0000");
                    break;
                case DateTimeKind.Local:
                    builder.AppendFormat("{0:zzz}", value);
                    // "zzz" gives a value such as "-07:00". Removing the char three from the end
                    // drops the colon, leaving "-0700".
                    builder.Remove(builder.Length - 3, 1);
                    break;
                default:
                    builder.Append("-0000");
                    break;
            }

            if (quoted)
            {
                builder.Append('\"');
            }

            return builder.ToString();
        }

        /// <summary>
        /// Formats the date in universal time using a ctime-like layout.
        /// </summary>
        public static string FormatToCtime(DateTime dateTime)
        {
            // ToUniversalTime treats an Unspecified value as local. The full day name is cut to
            // three letters, giving for example "Tue Oct 25 23:10:00 +0000 2011".
            DateTime universalTime = dateTime.ToUniversalTime();
            return universalTime.ToString("dddd", System.Globalization.CultureInfo.InvariantCulture).Substring(0, 3) + universalTime.ToString(" MMM dd HH:mm:ss +0000 yyyy", System.Globalization.CultureInfo.InvariantCulture);
        }
    }
}
