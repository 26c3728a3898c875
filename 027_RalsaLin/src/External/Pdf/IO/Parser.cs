using System;
using System.Globalization;

namespace External.Pdf.IO
{
    internal static class Parser
    {
        /// <summary>
        /// Reads a PDF date (D:YYYYMMDDHHmmSSOHH'mm', every part after the year optional, ISO
        /// 32000-1, 7.9.4) as local time; the default when the text is no such date.
        /// </summary>
        public static DateTime ParseDateTime(string date, DateTime defaultValue)
        {
            if (string.IsNullOrEmpty(date))
                return defaultValue;
            string s = date.StartsWith("D:", StringComparison.Ordinal) ? date.Substring(2) : date;
            int index = 0;
            if (!ReadNumber(s, ref index, 4, out int year))
                return defaultValue;
            int month = 1, day = 1, hour = 0, minute = 0, second = 0;
            if (ReadNumber(s, ref index, 2, out int value)) month = value;
            if (ReadNumber(s, ref index, 2, out value)) day = value;
            if (ReadNumber(s, ref index, 2, out value)) hour = value;
            if (ReadNumber(s, ref index, 2, out value)) minute = value;
            if (ReadNumber(s, ref index, 2, out value)) second = value;
            try
            {
                var dateTime = new DateTime(year, month, day, hour, minute, second, DateTimeKind.Unspecified);
                if (index >= s.Length)
                    return dateTime;
                char sign = s[index++];
                if (sign == 'Z')
                    return DateTime.SpecifyKind(dateTime, DateTimeKind.Utc).ToLocalTime();
                if (sign != '+' && sign != '-')
                    return dateTime;
                int offsetHours = 0, offsetMinutes = 0;
                ReadNumber(s, ref index, 2, out offsetHours);
                if (index < s.Length && s[index] == '\'')
                    index++;
                ReadNumber(s, ref index, 2, out offsetMinutes);
                var offset = new TimeSpan(offsetHours, offsetMinutes, 0);
                return new DateTimeOffset(dateTime, sign == '-' ? -offset : offset).LocalDateTime;
            }
            catch (ArgumentException)
            {
                return defaultValue;
            }
        }

        private static bool ReadNumber(string s, ref int index, int length, out int value)
        {
            value = 0;
            if (index + length > s.Length)
                return false;
            if (!int.TryParse(s.Substring(index, length), NumberStyles.None, CultureInfo.InvariantCulture, out value))
                return false;
            index += length;
            return true;
        }
    }
}
