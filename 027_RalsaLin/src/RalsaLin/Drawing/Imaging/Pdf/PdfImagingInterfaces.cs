using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Imaging.Pdf
{
    internal interface IPdfImage
    {
        void SetPixelSize(int width, int height);
        void SetColorSpace(ColorSpaceType colorSpaceType, Color[] palette, byte[] colorProfile, bool isZlibCompressed);
        void SetBitsPerComponent(int value);
        void SetIntent(ColorRenderingIntent value);
        void SetMaskColor(int[] value);
        IPdfImage SetMask();
        IPdfImage SetSoftMask(int bitsPerComponent);
        void SetMatte();
        void SetDecode(DoubleInterval[] value);
        void SetSize(double width, double height);
        void SetMetadata(byte[] value);
        System.IO.Stream OpenWriteFlateDecode(int predictor, int columns, int colors, int bitsPerComponent);
        System.IO.Stream OpenWriteDCTDecode(bool? colorTransform = null);
        System.IO.Stream OpenWriteJPXDecode();
        void Reset();
    }

    internal interface IPdfImageLoadOptions
    {
        int Version { get; }
        int FrameIndex { get; }
        bool AllowTransparency { get; }
        Color? BackdropColor { get; }
        bool SetMetadata { get; }
    }

    internal interface IPdfSpecializedBitmapDecoder
    {
        int MinPdfVersion { get; }
        int Width { get; }
        int Height { get; }
        double DpiX { get; }
        double DpiY { get; }
        byte[] XmpMetadata { get; }
        bool SetFrame(int frameIndex);
        byte[] GetColorProfile(out bool isZlibCompressed);
        void Read(IPdfImage image, IPdfImageLoadOptions options, System.Buffers.ArrayPool<byte> arrayPool);
    }
}
