namespace RalsaLin.Drawing.Imaging.Png
{
    /// <summary>
    /// PNG chunk types: each value is the chunk's four ASCII letters read as a big-endian integer,
    /// as the decoder reads and the encoder writes them.
    /// </summary>
    internal enum PngChunkType
    {
        IHDR = 0x49484452,
        PLTE = 0x504C5445,
        IDAT = 0x49444154,
        IEND = 0x49454E44,
        tRNS = 0x74524E53,
        pHYs = 0x70485973,
        iCCP = 0x69434350,
        sRGB = 0x73524742,
        tEXt = 0x74455874,
        zTXt = 0x7A545874,
        iTXt = 0x69545874,
    }

    /// <summary>The colour type byte of the PNG header: bit 1 palette used, bit 2 colour, bit 4 alpha.</summary>
    internal enum PngColorType : byte
    {
        Greyscale = 0,
        PaletteUsed = 1,
        Truecolor = 2,
        Rgb = Truecolor,
        Indexed = Truecolor | PaletteUsed,
        GreyscaleWithAlpha = 4,
        TruecolorWithAlpha = 6,
        RgbWithAlpha = TruecolorWithAlpha,
    }
}
