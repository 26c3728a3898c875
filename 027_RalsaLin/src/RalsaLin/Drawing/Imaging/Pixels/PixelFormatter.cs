/*
 * Formats numbers as binary strings left-padded with zeros to at least length digits, so 5 with
 * length 4 gives 0101. Longer results are not cut.
 */
using System;

namespace RalsaLin.Drawing.Imaging.Pixels;

internal static class PixelFormatter
{
    public static string ToBinString(int value, int length)
    {
        string text = Convert.ToString(value, 2);
        if (text.Length < length)
        {
            text = new string('0', length - text.Length) + text;
        }
        return text;
    }

    public static string ToBinString(byte value, int length = 8)
    {
        string text = Convert.ToString(value, 2);
        if (text.Length < length)
        {
            text = new string('0', length - text.Length) + text;
        }
        return text;
    }
}
