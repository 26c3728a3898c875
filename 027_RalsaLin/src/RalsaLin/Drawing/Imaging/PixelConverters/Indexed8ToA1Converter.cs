/*
 * Turns an 8-bit buffer of palette indices into a 1-bit transparency mask written over the same
 * buffer. It keeps an RGBA palette built from a colour table plus a separate per-index alpha
 * table. During Convert, semi-transparent entries are replaced by their blend over the backdrop,
 * so Palette read afterwards returns the flattened colours. HasMask reports whether any pixel came
 * out transparent.
 */
using System;
using RalsaLin.Drawing.Imaging.Pixels;

namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal sealed class Indexed8ToA1Converter : BitmapPixelFormatConverter
{
    readonly ColorRgba backdrop;
    readonly ColorRgba[] palette;
    bool hasMask;

    public Indexed8ToA1Converter(Color[] palette, byte[] alpha, Color backdrop)
    {
        byte a;
        byte r;
        byte g;
        byte b;
        if (backdrop.TryGetArgb(out a, out r, out g, out b))
        {
            this.backdrop = new ColorRgba(r, g, b, a);
        }
        this.palette = new ColorRgba[palette.Length];
        for (int i = 0; i < palette.Length; i++)
        {
            if (palette[i].TryGetArgb(out a, out r, out g, out b))
            {
                // An alpha byte at the same index overrides the colour's own alpha. Entries whose
                // colour yields no ARGB values stay all-zero and so count as transparent.
                this.palette[i] = new ColorRgba(r, g, b, i < alpha.Length ? alpha[i] : a);
            }
        }
    }

    public bool HasMask
    {
        get
        {
            return hasMask;
        }
    }

    public Color[] Palette
    {
        get
        {
            Color[] result = new Color[palette.Length];
            for (int i = 0; i < result.Length; i++)
            {
                ColorRgba colorRgba = palette[i];
                result[i] = new Color(colorRgba.A, colorRgba.R, colorRgba.G, colorRgba.B);
            }
            return result;
        }
    }

    public override void Convert(byte[] p, int offset, int width, int height)
    {
        int sourceIndex = offset;
        // Mask bytes trail the index bytes being read, at most one mask byte per eight indices.
        // Writing over the same buffer therefore never overwrites an index that has not yet been
        // read.
        Pixel1 pixel = new Pixel1(p, offset, 7);
        for (int i = 0; i < height; i++)
        {
            for (int j = 0; j < width; j++)
            {
                int paletteIndex = p[sourceIndex];
                if (paletteIndex < palette.Length)
                {
                    ColorRgba colorRgba = palette[paletteIndex];
                    // A mask bit of 1 marks a transparent pixel: alpha 0, or an index past the end
                    // of the palette.
                    if (colorRgba.A == 0)
                    {
                        pixel.Channel = 1;
                        hasMask = true;
                    }
                    else
                    {
                        pixel.Channel = 0;
                        if (colorRgba.A < 255)
                        {
                            palette[paletteIndex] = colorRgba.Blend(backdrop);
                        }
                    }
                }
                else
                {
                    pixel.Channel = 1;
                    hasMask = true;
                }
                sourceIndex++;
                pixel.MoveNext();
            }
            pixel.Pad(1);
        }
    }
}
