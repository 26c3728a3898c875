/*
 * An immutable RGBA colour with value equality and alpha-over blending onto a backdrop.
 */
using System;
using System.Globalization;

namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal readonly struct ColorRgba : IEquatable<ColorRgba>
{
    public readonly byte R;
    public readonly byte G;
    public readonly byte B;
    public readonly byte A;

    public ColorRgba(byte r, byte g, byte b, byte a)
    {
        R = r;
        G = g;
        B = b;
        A = a;
    }

    /// <summary>
    /// Blends this colour over backdrop with weight A/255 and returns an opaque result; the
    /// backdrop's own alpha is ignored. For example, R 200 with A 255 keeps 200, while A 0 yields
    /// the backdrop's R.
    /// </summary>
    public ColorRgba Blend(ColorRgba backdrop)
    {
        double alpha = A / 255d;
        double beta = 1d - alpha;
        return new ColorRgba((byte)Int32Interval.Byte.Coerce((int)(beta * backdrop.R + alpha * R + 0.5)), (byte)Int32Interval.Byte.Coerce((int)(beta * backdrop.G + alpha * G + 0.5)), (byte)Int32Interval.Byte.Coerce((int)(beta * backdrop.B + alpha * B + 0.5)), 0xff);
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "R: {0}, G: {1}, B: {2}, A: {3}", R, G, B, A);
    }

    public override int GetHashCode()
    {
        // Packs R, G, B and A into the bytes from low to high, so an alpha of 128 or more makes
        // the hash negative.
        return (int)(R | (G << 8) | (B << 16) | (A << 24));
    }

    public override bool Equals(object obj)
    {
        ColorRgba other;
        // Any argument that is not a ColorRgba, null included, compares unequal.
        if (obj is not ColorRgba)
        {
            return false;
        }
        else
        {
            other = (ColorRgba)obj;
        }
        return Equals(other);
    }

    public bool Equals(ColorRgba other)
    {
        return R == other.R && G == other.G && B == other.B && A == other.A;
    }

    public static bool operator ==(ColorRgba x, ColorRgba y)
    {
        return x.Equals(y);
    }

    public static bool operator !=(ColorRgba x, ColorRgba y)
    {
        return !x.Equals(y);
    }
}
