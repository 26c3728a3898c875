/*
 * Turns an ODF number:date-style element into a field date format string and stores it in the
 * reader context under the style's name. ReadDateStyle reads the style's own attributes first. It
 * then walks the child elements in order and hands each date or time part to a small Read helper.
 * Each helper reads that child's attributes and maps its number:style value to a format piece
 * through an extension method. The pieces are joined inside a quoted \@ switch, the calendars
 * named by date parts are added after the closing quote, and the language comes from the
 * number:language and number:country pair.
 */
using System.Collections.Generic;
using RalsaLin.Document.Fields;
using RalsaLin.Document.OpenDocument.Models;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class DateStyleReader
    {
        #region Methods

        /// <summary>
        /// Collects number:style from a time part; style stays null when the attribute is absent,
        /// and every other attribute is only reported as skipped.
        /// </summary>
        private static void ReadTimeAttributes(OdtXmlTextReader reader, out string style)
        {
            style = null;
            foreach (var attr in reader.GetAttributes())
                switch (attr.Key)
                {
                    case "number:style":
                        style = attr.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attr.Key);
                        break;
                }
        }

        /// <summary>
        /// Works like ReadTimeAttributes for date parts, adding number:calendar and number:textual;
        /// when an attribute is absent its value stays null, null and false.
        /// </summary>
        private static void ReadDateAttributes(OdtXmlTextReader reader, out string calendar, out string style, out bool textual)
        {
            calendar = null;
            style = null;
            textual = false;
            foreach (var attr in reader.GetAttributes())
                switch (attr.Key)
                {
                    case "number:calendar":
                        calendar = attr.Value;
                        break;

                    case "number:style":
                        style = attr.Value;
                        break;

                    case "number:textual":
                        // bool.Parse accepts only true or false, ignoring case and surrounding
                        // white space, so any other text throws FormatException and stops reading
                        // the style.
                        textual = bool.Parse(attr.Value);
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attr.Key);
                        break;
                }
        }

        private static string ReadSeconds(OdtXmlTextReader reader)
        {
            string style;
            ReadTimeAttributes(reader, out style);
            return style.ToSecond();
        }

        private static string ReadMinutes(OdtXmlTextReader reader)
        {
            string style;
            ReadTimeAttributes(reader, out style);
            return style.ToMinute();
        }

        private static string ReadHours(OdtXmlTextReader reader)
        {
            string style;
            ReadTimeAttributes(reader, out style);
            return style.ToHour();
        }

        /// <summary>
        /// Only the month uses the textual flag: true picks ToMonthTextual, and false or an absent
        /// attribute picks ToMonth; the calendar is passed back so ReadDateStyle can collect it.
        /// </summary>
        private static string ReadMonth(OdtXmlTextReader reader, out string calendar)
        {
            string style;
            bool textual;
            ReadDateAttributes(reader, out calendar, out style, out textual);
            return textual ? style.ToMonthTextual() : style.ToMonth();
        }

        private static string ReadDayOfWeek(OdtXmlTextReader reader, out string calendar)
        {
            string style;
            bool flag;
            ReadDateAttributes(reader, out calendar, out style, out flag);
            return style.ToDayOfWeek();
        }

        private static string ReadDay(OdtXmlTextReader reader, out string calendar)
        {
            string style;
            bool flag;
            ReadDateAttributes(reader, out calendar, out style, out flag);
            return style.ToDay();
        }

        private static string ReadYear(OdtXmlTextReader reader, out string calendar)
        {
            string style;
            bool flag;
            ReadDateAttributes(reader, out calendar, out style, out flag);
            return style.ToYear();
        }

        public static void ReadDateStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            string lang = null;
            string country = null;
            foreach (var attr in reader.GetAttributes())
                switch (attr.Key)
                {
                    case "number:country":
                        country = attr.Value;
                        break;

                    case "number:language":
                        lang = attr.Value;
                        break;

                    case "style:name":
                        name = attr.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attr.Key);
                        break;
                }
            // Without a style:name there is no key to store the style under, so nothing is
            // registered and the children are not read.
            if (name == null)
                return;

            // The format opens with the \@ date-time switch and a quote; the quote is closed after
            // all parts are read, and calendar switches follow outside it.
            var format = "\\@ \"";
            // A set, so a calendar named by several parts, for example by day, month and year
            // alike, is added only once.
            var calendars = new HashSet<string>();
            foreach (var childElement in reader.ReadChildren())
            {
                // Reset for each child, so only date parts that report a calendar add to the set;
                // time parts, text and am-pm leave it null, and child elements not listed below
                // add nothing at all.
                string calendar = null;

                switch (childElement)
                {
                    case "number:am-pm":
                        format += "AM/PM";
                        break;

                    case "number:day":
                        format += ReadDay(reader, out calendar);
                        break;

                    case "number:day-of-week":
                        format += ReadDayOfWeek(reader, out calendar);
                        break;

                    case "number:hours":
                        format += ReadHours(reader);
                        break;

                    case "number:minutes":
                        format += ReadMinutes(reader);
                        break;

                    case "number:month":
                        format += ReadMonth(reader, out calendar);
                        break;

                    case "number:seconds":
                        format += ReadSeconds(reader);
                        break;

                    case "number:text":
                        // A number:text child whose inner text comes back null adds a single
                        // space, while an empty string adds nothing.
                        format += reader.ReadInnerText() ?? " ";
                        break;

                    case "number:year":
                        format += ReadYear(reader, out calendar);
                        break;
                }
                if (calendar != null)
                    calendars.Add(calendar);
            }
            // Hours are read on the 24-hour clock; a style that shows AM/PM counts them on the 12-hour one.
            if (format.Contains("AM/PM"))
                format = format.Replace('H', 'h');
            // Closes the quoted pattern; the replacement above also turns any H inside literal
            // text pieces into h.
            format += "\"";

            foreach (var calendar in calendars)
                format += calendar.ToCalendar();

            var style = new OdtNumberDateStyle { Format = format };
            // Language is set only when both parts were read; language en with country US gives
            // the culture name en-US.
            if ((country != null) && (lang != null))
                style.Language = (lang + "-" + country).ToCultureInfo();

            // Styles are keyed by name, so a later style with the same name replaces an earlier
            // one.
            context.NumberDateStyles[name] = style;
        }

        #endregion
    }
}
