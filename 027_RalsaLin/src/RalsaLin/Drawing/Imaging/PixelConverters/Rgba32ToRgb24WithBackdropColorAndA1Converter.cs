/*
 * Converts an RGBA buffer of 4 bytes per pixel into packed RGB in place and writes a 1-bit
 * transparency mask after the 4-byte region. Fully transparent pixels keep their colour bytes and
 * get mask bit 1, and opaque pixels are copied. Partly transparent pixels are blended over the
 * backdrop when blend is set; otherwise they are copied with alpha dropped. HasMask reports
 * whether any mask bit was set.
 */
using System;
using RalsaLin.Drawing.Imaging.Pixels;

namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal sealed class Rgba32ToRgb24WithBackdropColorAndA1Converter : BitmapPixelFormatConverter
{
    readonly bool blend;
    readonly ColorRgba backdrop;
    bool hasMask;

    public Rgba32ToRgb24WithBackdropColorAndA1Converter(bool blend, Color backdropColor)
    {
        this.blend = blend;
        byte a;
        byte r;
        byte g;
        byte b;
        if (blend && backdropColor.TryGetArgb(out a, out r, out g, out b))
        {
            backdrop = new ColorRgba(r, g, b, a);
        }
    }

    public bool HasMask
    {
        get
        {
            return hasMask;
        }
    }

    public override int GetStride(int width)
    {
        // Each row reserves 4 bytes per pixel plus one 1-bit mask row, so a buffer of stride times
        // height holds both the RGBA data and the whole mask.
        return 4 * width + BitmapPixelFormatExtensions.GetStride(1, width);
    }

    public override void Convert(byte[] p, int offset, int width, int height)
    {
        int source = offset;
        int target = offset;
        // The mask starts right after all width times height RGBA pixels, not after the packed
        // RGB. The bytes between 3·w·h and 4·w·h are left as they were.
        Pixel1 pixel = new Pixel1(p, offset + 4 * width * height, 7);
        for (int i = 0; i < height; i++)
        {
            for (int j = 0; j < width; j++)
            {
                // Alpha is read before any write because the target, at 3 bytes per pixel, trails
                // the source by one byte for each pixel already converted.
                byte b = p[source + 3];
                if (b == 0)
                {
                    p[target] = p[source];
                    p[target + 1] = p[source + 1];
                    p[target + 2] = p[source + 2];
                    pixel.Channel = 1;
                    hasMask = true;
                }
                else
                {
                    if (b == 255)
                    {
                        p[target] = p[source];
                        p[target + 1] = p[source + 1];
                        p[target + 2] = p[source + 2];
                    }
                    else if (blend)
                    {
                        ColorRgba colorRgba = new ColorRgba(p[source], p[source + 1], p[source + 2], b).Blend(backdrop);
                        p[target] = colorRgba.R;
                        p[target + 1] = colorRgba.G;
                        p[target + 2] = colorRgba.B;
                    }
                    else
                    {
                        p[target] = p[source];
                        p[target + 1] = p[source + 1];
                        p[target + 2] = p[source + 2];
                    }
                    pixel.Channel = 0;
                }
                source += 4;
                target += 3;
                pixel.MoveNext();
            }
            pixel.Pad(1);
        }
    }
}
