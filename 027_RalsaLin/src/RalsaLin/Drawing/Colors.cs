/*
 * Four opaque named colors built from bytes: Black and White land in the Gray space because their
 * channels match, Red and Yellow in Rgb.
 */
using System.Drawing;

namespace RalsaLin.Drawing
{
    static class Colors
    {
        public static readonly Color Black = new Drawing.Color((byte)255, (byte)0, (byte)0, (byte)0);
        public static readonly Color White = new Drawing.Color((byte)255, (byte)255, (byte)255, (byte)255);
        public static readonly Color Red = new Drawing.Color((byte)255, (byte)255, (byte)0, (byte)0);
        public static readonly Color Yellow = new Drawing.Color((byte)255, (byte)255, (byte)255, (byte)0);
    }
}
