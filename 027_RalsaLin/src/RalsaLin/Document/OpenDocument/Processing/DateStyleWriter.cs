/*
 * Writes a field's date-time picture as an ODF number:date-style element and records the style
 * name for that field in the writer context. The public WriteDateStyle takes the picture and
 * calendar from the field's switches, or uses a fixed picture for three document properties. The
 * private overload then writes the element with its language and country. ParseAndWriteDateStyle
 * splits the picture into tokens: runs of one pattern letter, an AM/PM marker, or literal text.
 * ParseAndWriteElement maps each letter run to a number: child element through an extension
 * method.
 */
using System.Linq;
using RalsaLin.Document.Fields;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class DateStyleWriter
    {
        #region Methods

        /// <summary>
        /// Tokenizes the picture, with prev holding the token being built; format[0] is read first,
        /// so the caller must pass a non-empty format. For M/d/yyyy, M is written as a month when /
        /// arrives and / as text when d arrives. The same happens again for d and the second /, and
        /// the final yyyy is written as a year after the loop.
        /// </summary>
        private static void ParseAndWriteDateStyle(OdtXmlTextWriter writer, string format, string calendar)
        {
            var prev = format[0].ToString();
            for (var i = 1; i < format.Length; i++)
            {
                var current = format[i];
                // prev is null only right after an AM/PM marker, so the current character simply
                // starts a new token.
                if (string.IsNullOrEmpty(prev))
                {
                    prev = current.ToString();
                    continue;
                }

                var prevChar = prev[0];
                switch (prevChar)
                {
                    // A pattern-letter token grows while the same letter repeats, as in yyyy, and
                    // is written as an element as soon as any other character appears.
                    case 'H':
                    case 'M':
                    case 'd':
                    case 'h':
                    case 'm':
                    case 's':
                    case 'y':
                        if (prevChar == current)
                        {
                            prev += current;
                            continue;
                        }

                        ParseAndWriteElement(writer, prev, calendar);
                        prev = current.ToString();
                        continue;

                    case 'A':
                    case 'a':
                        // An A or a token is checked for the five characters AM/PM starting at its
                        // own position, in any case; the length test comes first so Substring
                        // stays inside the string.
                        if ((i - 1 + "AM/PM".Length <= format.Length)
                            && (format.Substring(i - 1, "AM/PM".Length).ToUpperInvariant() == "AM/PM"))
                        {
                            WriteElement(writer, "number:am-pm");
                            // The token sits at i - 1, so the marker ends at i + 3; adding 3 here
                            // and 1 from the loop moves i to the first character after it.
                            i += "AM/PM".Length - 1 - 1;
                            prev = null;
                            continue;
                        }
                        // Not a marker, so the A or a is handled below like literal text.
                        break;
                }

                // Reached only when prev is literal text or an unmatched A or a. A pattern letter
                // ends the text token, and an A or a starts a new token unless prev already begins
                // with one. Any other character extends the text.
                switch (current)
                {
                    case 'H':
                    case 'M':
                    case 'd':
                    case 'h':
                    case 'm':
                    case 's':
                    case 'y':
                        WriteText(writer, prev);
                        prev = current.ToString();
                        break;

                    case 'A':
                    case 'a':
                        if ((prevChar != 'a') && (prevChar != 'A'))
                        {
                            WriteText(writer, prev);
                            prev = current.ToString();
                        }
                        else
                            prev += current;
                        break;

                    default:
                        prev += current;
                        break;
                }
            }
            // Flushes the last token; a text token also goes through ParseAndWriteElement, whose
            // default case writes it as text.
            if (!string.IsNullOrEmpty(prev))
                ParseAndWriteElement(writer, prev, calendar);
        }

        /// <summary>
        /// Picks the element from a token's first character. The length separates the two month
        /// forms and day from weekday: MM is a numeric month and MMM a textual one, dd is a day and
        /// ddd a weekday. Only date parts receive the calendar.
        /// </summary>
        private static void ParseAndWriteElement(OdtXmlTextWriter writer, string format, string calendar)
        {
            switch (format[0])
            {
                case 'H':
                case 'h':
                    WriteElement(writer, "number:hours", format.FromHour());
                    break;

                case 'M':
                    if (format.Length <= 2)
                        WriteElement(writer, "number:month", format.FromMonth(), calendar);
                    else
                        WriteElement(writer, "number:month", format.FromMonthTextual(), calendar, "true");
                    break;

                case 'a':
                    // Only the exact lower-case token am/pm writes an element here.
                    if (format == "am/pm")
                        WriteElement(writer, "number:am-pm");
                    break;

                case 'd':
                    if (format.Length <= 2)
                        WriteElement(writer, "number:day", format.FromDay(), calendar);
                    else
                        WriteElement(writer, "number:day-of-week", format.FromDayOfWeek(), calendar);
                    break;

                case 'm':
                    WriteElement(writer, "number:minutes", format.FromMinute());
                    break;

                case 's':
                    WriteElement(writer, "number:seconds", format.FromSecond());
                    break;

                case 'y':
                    WriteElement(writer, "number:year", format.FromYear(), calendar);
                    break;

                default:
                    WriteText(writer, format);
                    break;
            }
        }

        private static void WriteDateStyle(OdtXmlTextWriter writer, string styleName, string format, string calendar,
                                           string language)
        {
            writer.StartElement("number:date-style")
                  .WithAttribute("style:name", styleName);
            // Language is written only when splitting on - gives exactly two parts, so en-US gives
            // language en and country US, while a single code or a three-part tag writes neither.
            var languageParts = language?.Split('-');
            if ((languageParts != null) && (languageParts.Length == 2))
                writer.WithAttribute("number:language", languageParts[0])
                      .WithAttribute("number:country", languageParts[1]);
            // An empty picture still produces the date-style element, just with no children.
            if (string.IsNullOrEmpty(format))
            {
                writer.EndElement();
                return;
            }
            ParseAndWriteDateStyle(writer, format, calendar);
            writer.EndElement();
        }

        private static void WriteElement(OdtXmlTextWriter writer, string tag, string numberStyle = null,
                                         string calendar = null, string textual = null)
        {
            writer.StartElement(tag)
                  .WithAttribute("number:calendar", calendar)
                  .WithAttribute("number:style", numberStyle)
                  .WithAttribute("number:textual", textual)
                  .EndElement();
        }

        private static void WriteText(OdtXmlTextWriter writer, string text)
        {
            // One pair of enclosing single quotes is removed, so 'at ' is written as at plus a
            // space; a lone quote is kept because the length must exceed one.
            if ((text != null) && (text.Length > 1) && (text[0] == '\'')
                && (text[text.Length - 1] == '\''))
                text = text.Substring(1, text.Length - 2);
            writer.StartElement("number:text")
                  .WithInnerText(text)
                  .EndElement();
        }

        /// <summary>
        /// Returns true only after a style has been written and the field has been mapped to
        /// styleName in context.FieldStyleNames; other field types return false.
        /// </summary>
        public static bool WriteDateStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
                                          Field field)
        {
            switch (field.FieldType)
            {
                case FieldType.CreateDate:
                case FieldType.Date:
                case FieldType.PrintDate:
                case FieldType.SaveDate:
                case FieldType.MergeRec:
                case FieldType.Next:
                    var switches = field.GetFieldSwitches();
                    // The argument of the first DateTime switch is the picture, and an empty one
                    // means no date style is written.
                    var format = switches.FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.DateTime).FieldArgument;
                    if (string.IsNullOrEmpty(format))
                        return false;
                    // Field-specific switch characters are tried in order, and the first one that
                    // FromCalendar maps to a name wins; if none maps, the calendar is gregorian.
                    var calendars = switches.Where(x => x.FieldSwitchType == FieldSwitchType.FieldSpecific).Select(
                                                     x => x.FieldSwitchCharacter).ToList();
                    string calendar = null;
                    foreach (var cal in calendars)
                        if (calendar == null)
                            calendar = cal.FromCalendar();
                    if (calendar == null)
                        calendar = "gregorian";
                    WriteDateStyle(writer, styleName, format, calendar, field.CharacterFormat.Language.Name);
                    context.FieldStyleNames[field] = styleName;
                    return true;

                case FieldType.DocProperty:
                    // For document properties, the first switch without a type holds the property
                    // name. Only CreateTime, LastPrinted and LastSavedTime get a style, with a
                    // fixed M/d/yyyy picture, the gregorian calendar and no language.
                    var name =
                        field.GetFieldSwitches().FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.None).FieldArgument;
                    if (string.IsNullOrEmpty(name))
                        return false;
                    if ((name == "CreateTime") || (name == "LastPrinted")
                        || (name == "LastSavedTime"))
                    {
                        WriteDateStyle(writer, styleName, "M/d/yyyy", "gregorian",
                                       null);
                        context.FieldStyleNames[field] = styleName;
                        return true;
                    }
                    return false;
            }
            return false;
        }
        #endregion
    }
}
