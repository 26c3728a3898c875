/*
 * Runs bitmap operations against an ordered list of backend implementations and returns the first
 * success. Unavailable backends are skipped. Each failure is stored at that backend's index, so
 * FillAndThrowErrors can build one InvalidOperationException that names every backend, with the
 * first exception as the inner one. Stream-based helpers (Decode, Encode, Shrink) go through a
 * single pass. The options-based operations make two passes and bump the options' TryCount between
 * them. Adjust decodes the first frame to Bgra32, applies crop or padding and pixel converters,
 * then re-encodes the result as PNG through the same processor.
 */
using System;
using System.Buffers;
using System.IO;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Text;
using RalsaLin.Office.Drawing.Imaging.Impl;
using RalsaLin.Office.Drawing.Imaging.Options;

namespace RalsaLin.Office.Drawing.Imaging;

internal class BitmapProcessor
{
    /// <summary>
    /// The two WPF entries differ only in the flag passed to the WPF constructor. Only WpfImpl is
    /// in DefaultImpls.
    /// </summary>
    internal static readonly BitmapProcessorImpl WpfImpl = WpfInterop.HasWpf ? CreateWpfImpl(true) : new NotAvailableBitmapProcessorImpl("WPF", "https://docs.microsoft.com/en-us/dotnet/desktop/wpf/");
    internal static readonly BitmapProcessorImpl WpfUnsafeImpl = WpfInterop.HasWpf ? CreateWpfImpl(false) : new NotAvailableBitmapProcessorImpl("WPF", "https://docs.microsoft.com/en-us/dotnet/desktop/wpf/");
    internal static readonly BitmapProcessorImpl GdiPlusImpl = GdiPlusInterop.CanUseGdiPlus ? CreateGdiPlusImpl() : new NotAvailableBitmapProcessorImpl("System.Drawing", "https://docs.microsoft.com/en-us/dotnet/api/system.drawing");
    internal static readonly BitmapProcessorImpl SkiaImpl = new NotAvailableBitmapProcessorImpl("SkiaSharp", "https://www.nuget.org/packages/SkiaSharp/");
    internal static readonly BitmapProcessorImpl ImageSharpImpl = new NotAvailableBitmapProcessorImpl("ImageSharp", "https://github.com/SixLabors/ImageSharp/");
    internal static readonly BitmapProcessorImpl DefaultImpl = new DefaultBitmapProcessorImpl();
    /// <summary>
    /// Array order is trial order: every Execute loop walks it front to back, so DefaultImpl is the
    /// last resort.
    /// </summary>
    internal static readonly BitmapProcessorImpl[] DefaultImpls = { WpfImpl, GdiPlusImpl, SkiaImpl, ImageSharpImpl, DefaultImpl };
    /// <summary>
    /// Static initializers run in textual order, so Default must come after DefaultImpls. Otherwise
    /// the parameterless constructor would receive and iterate a null array.
    /// </summary>
    internal static readonly BitmapProcessor Default = new BitmapProcessor();

    private readonly BitmapProcessorImpl[] bitmapProcessorImpls;

    private static Impl.BitmapProcessorImpl CreateWpfImpl(bool verifyCanShutdownDispatcher)
    {
        return new Impl.WpfBitmapProcessorImpl(verifyCanShutdownDispatcher);
    }

    private static Impl.BitmapProcessorImpl CreateGdiPlusImpl()
    {
        return new Impl.GdiPlusBitmapProcessorImpl();
    }

    /// <summary>
    /// Logs each default backend's availability once, when Default is built.
    /// </summary>
    internal BitmapProcessor() : this(DefaultImpls)
    {
        Info.Out.WriteLine("Bitmap processors are initializing...");
        foreach (var impl in DefaultImpls)
        {
            Info.Out.WriteLine("{0}: {1}", impl.Name, impl.IsAvailable ? "Available" : "Unavailable");
        }
    }

    internal BitmapProcessor(BitmapProcessorImpl[] bitmapProcessorImpls)
    {
        this.bitmapProcessorImpls = bitmapProcessorImpls;
    }

    /// <summary>
    /// The decoder is disposed as soon as the lambda returns, so func must copy out whatever it
    /// needs instead of returning the decoder itself.
    /// </summary>
    public TOutput Decode<TParam, TOutput>(Stream stream, TParam parameter, Func<BitmapDecoder, TParam, TOutput> func)
    {
        return Execute(bitmapProcessorImpl =>
        {
            // Rewinds before every attempt, because a backend that failed partway may have moved
            // the position.
            stream.Position = 0;
            using var decoder = bitmapProcessorImpl.CreateDecoder(stream);
            return new Result<TOutput>(func(decoder, parameter));
        }, "Bitmap decoding");
    }

    public BitmapDecoder LoadImage(Stream stream)
    {
        var encodingFormat = BitmapDecoder.GetEncodingFormat(stream, out _);
        var options = new DecodeImageOptions { BitmapEncodingFormat = encodingFormat, InputStream = stream };
        return Decode(options);
    }

    public void Encode<TInput>(Stream stream, BitmapEncodingFormat encodingFormat, TInput input, Action<BitmapEncoder, TInput> action)
    {
        Execute(bitmapProcessorImpl =>
        {
            // Rewinding and truncating make each attempt start from an empty stream, so bytes from
            // a failed earlier backend do not linger.
            stream.Position = 0;
            stream.SetLength(0);
            // Returning the error as a Result records it for this backend and lets Execute move on
            // to the next one.
            if (!bitmapProcessorImpl.CanEncodeTo(encodingFormat))
            {
                return new Result<object>(new NotSupportedException("Bitmap encoding format '" + encodingFormat + "' is not supported."));
            }

            using var encoder = bitmapProcessorImpl.CreateEncoder(stream, encodingFormat);
            action(encoder, input);
            return new Result<object>(null);
        }, "Bitmap encoding");
    }

    public Stream? Shrink(Stream stream, double width, double height, double dpi)
    {
        return Execute(bitmapProcessorImpl =>
        {
            stream.Position = 0;
            return new Result<Stream>(bitmapProcessorImpl.Shrink(stream, width, height, dpi));
        }, "Bitmap shrinking");
    }

    /// <summary>
    /// Unlike the other operations, this does not check IsAvailable, does not rewind the stream and
    /// does not throw. It returns null when no backend rasterizes.
    /// </summary>
    public Stream? RasterizeMetafile(Stream stream, double scaleFactor)
    {
        for (var i = 0; i < bitmapProcessorImpls.Length; i++)
        {
            if (bitmapProcessorImpls[i].TryRasterizeMetafile(stream, scaleFactor, out var outputStream))
            {
                return outputStream;
            }
        }

        return null;
    }

    public Stream? Adjust(
        Stream stream,
        double cropLeft,
        double cropTop,
        double cropRight,
        double cropBottom,
        double brightness,
        double contrast,
        double opacity,
        int? transparentColorArgb,
        ArrayPool<byte>? arrayPool = null)
    {
        var crop = new Thickness(cropLeft, cropTop, cropRight, cropBottom);
        // Crop values are fractions of the image size. Negative values mean padding, so they are
        // clamped to zero here. If the positive crops on one axis sum to 1 or more, nothing is
        // left: left 0.6 plus right 0.4 returns null.
        if (Math.Max(crop.Left, 0) + Math.Max(crop.Right, 0) >= 1 || Math.Max(crop.Top, 0) + Math.Max(crop.Bottom, 0) >= 1)
        {
            return null;
        }

        // When no effect is requested, the input stream itself is returned, unrewound.
        if (crop == default && brightness == 0 && contrast == 0 && opacity == 1 && transparentColorArgb == null)
        {
            return stream;
        }

        // Compose receives null for each effect that is not requested.
        var converter = BitmapPixelFormatConverter.Compose(
            contrast != 0 || brightness != 0 ? new PixelConverters.Bgra32ContrastBrightnessConverter(contrast, brightness) : null,
            opacity != 1 ? new PixelConverters.Bgra32OpacityConverter(opacity) : null,
            transparentColorArgb is { } ? CreateTransparentColorConverter(transparentColorArgb.Value) : null);

        arrayPool ??= ArrayPool<byte>.Shared;
        // The static Adjust overload serves as the decode callback. The tuple carries this
        // processor so that the callback can PNG-encode through the same backend list.
        return Decode<(Thickness crop, BitmapPixelFormatConverter? converter, ArrayPool<byte>? arrayPool, BitmapProcessor imagingFactoryTuple), Stream?>(
            stream,
            (crop, converter, arrayPool, this),
            Adjust);
    }

    public Stream Convert(Stream stream, BitmapEncodingFormat encodingFormat)
    {
        // Returning null when the source already has the target format makes the ?? fall back to
        // the original stream. Otherwise only the first frame is re-encoded.
        var resultStream = Decode(stream, encodingFormat, (decoder, ef) =>
        {
            if (decoder.EncodingFormat == ef)
            {
                return null;
            }

            var memoryStream = new MemoryStream();
            Encode(memoryStream, ef, decoder, (encoder, d) =>
            {
                encoder.WriteFrame(d.Frames[0], null);
            });

            return memoryStream;
        }) ?? stream;

        // Rewinds either result so the caller reads from the start.
        if (resultStream.CanSeek)
        {
            resultStream.Position = 0;
        }

        return resultStream;
    }

    /// <summary>
    /// The options-based operations use the two-pass Execute overloads.
    /// </summary>
    public BitmapDecoder Decode(DecodeImageOptions options)
    {
        return Execute<DecodeImageOptions, BitmapDecoder>(options, x => x.TryDecode, "Bitmap decoding");
    }

    public void Encode(EncodeImageOptions options)
    {
        Execute(options, x => x.TryEncode, "Bitmap encoding");
    }

    public void Crop(CropImageOptions options)
    {
        Execute(options, x => x.TryCrop, "Bitmap cropping");
    }

    public void Merge(MergeImageOptions options)
    {
        Execute(options, x => x.TryMerge, "Bitmap merging");
    }

    public void Resize(ResizeImageOptions options)
    {
        Execute(options, x => x.TryResize, "Bitmap resizing");
    }

    public void RotateFlip(RotateFlipImageOptions options)
    {
        Execute(options, x => x.TryRotateFlip, "Bitmap rotate & flipping");
    }

    /// <summary>
    /// Reads the first frame as Bgra32, with the converter applied and restricted to rect, pads it
    /// if the crop extends, and writes the result as PNG to a new MemoryStream.
    /// </summary>
    private static Stream? Adjust(BitmapDecoder decoder, (Thickness crop, BitmapPixelFormatConverter? converter, ArrayPool<byte>? arrayPool, BitmapProcessor imagingFactoryTuple) tuple)
    {
        var stream = new MemoryStream();
        {
            var frame = decoder.Frames[0];
            var width = frame.Width;
            var height = frame.Height;
            var isCropExtending = IsCropExtending(width, height, tuple.crop, out var outWidth, out var outHeight,
                out var rect, out var left, out var top, out var right, out var bottom);
            // Never null: the public Adjust replaces a null pool with ArrayPool<byte>.Shared
            // before calling in.
            var arrayPool = tuple.arrayPool!;

            frame.ReadPixels(buffer =>
            {
                {
                    IResizeableArray<byte> array;
                    if (isCropExtending)
                    {
                        // Four bytes per Bgra32 pixel, sized for the padded output.
                        var length = 4 * outWidth * outHeight;
                        var extendingArray = arrayPool.Rent(length);

                        // When a crop rect was requested, the buffer holds only that rect, so
                        // padding must be applied using the rect's size rather than the frame's.
                        if (!rect.IsEmpty)
                        {
                            width = rect.Width;
                            height = rect.Height;
                        }

                        BitmapCropper.ExtendBgra32(buffer.Array!, buffer.Offset, extendingArray, 0, width,
                            height, top, left, right, bottom);
                        buffer = new ArraySegment<byte>(extendingArray, 0, length);
                        array = ResizeableArray<byte>.Create(buffer, (ArrayPool<byte>?)null, true)!;
                    }
                    else
                    {
                        array = ResizeableArray<byte>.Create(buffer, (ArrayPool<byte>?)null, false)!;
                    }

                    using (array)
                    {
                        // The color profile is kept only when the source's underlying color space
                        // is RGB, with indexed formats counting as RGB, because the output is
                        // always Bgra32.
                        var alteredFrame = BitmapFrame.Create(
                            outWidth, outHeight, BitmapPixelFormat.Bgra32, array.Value, null,
                            frame.ColorProfile is { } && frame.PixelFormat.GetUnderlyingColorSpaceType() == ColorSpaceType.Rgb
                                ? frame.ColorProfile
                                : null, frame.DpiX, frame.DpiY);

                        tuple.imagingFactoryTuple.Encode(stream, BitmapEncodingFormat.Png, alteredFrame,
                            (encoder, af) => { encoder.WriteFrame(af, null); });
                    }
                }
            }, BitmapPixelFormat.Bgra32, tuple.converter, rect, arrayPool);
        }

        // Rewinds so the caller reads the PNG from the start.
        stream.Position = 0;
        return stream;
    }

    /// <summary>
    /// Splits ARGB into bytes: 0xFF102030 gives alpha 0xFF, red 0x10, green 0x20 and blue 0x30.
    /// That exact color is then mapped to the same RGB with alpha 0.
    /// </summary>
    private static PixelConverters.Bgra32ColorConverter CreateTransparentColorConverter(int argb)
    {
        var aa = unchecked((byte)(argb >> 24));
        var rr = unchecked((byte)(argb >> 16));
        var gg = unchecked((byte)(argb >> 8));
        var bb = unchecked((byte)argb);
        return new PixelConverters.Bgra32ColorConverter(new PixelConverters.ColorRgba(rr, gg, bb, aa), new PixelConverters.ColorRgba(rr, gg, bb, 0));
    }

    /// <summary>
    /// Converts fractional crops into rounded pixel counts. Negative sides are clamped to zero and
    /// their magnitude becomes padding in left/top/right/bottom. rect is the region to read, or
    /// default for the whole frame, and outWidth/outHeight is the final size including padding.
    /// </summary>
    private static bool IsCropExtending(
        int width,
        int height,
        Thickness crop,
        out int outWidth,
        out int outHeight,
        out Int32Rect rect,
        out int left,
        out int top,
        out int right,
        out int bottom)
    {
        if (crop == default)
        {
            outWidth = width;
            outHeight = height;
            rect = default;
            left = 0;
            top = 0;
            right = 0;
            bottom = 0;
            return false;
        }

        // Adding 0.5 before the cast rounds positive values to the nearest pixel. For example,
        // left 0.25 at width 200 gives (int)50.5 = 50.
        var l = (int)(crop.Left * width + 0.5);
        var t = (int)(crop.Top * height + 0.5);
        var r = (int)(crop.Right * width + 0.5);
        var b = (int)(crop.Bottom * height + 0.5);
        // The non-short-circuit | makes all four calls run, so every side is clamped and every out
        // value is assigned.
        var isCropExtending = IsCropExtending(ref l, out left) |
                               IsCropExtending(ref t, out top) |
                               IsCropExtending(ref r, out right) |
                               IsCropExtending(ref b, out bottom);
        // Example: a 200×100 frame with l=50, t=10, r=0, b=10 gives rect (50, 10, 150, 80).
        rect = new Int32Rect(l, t, (width - l) - r, (height - t) - b);
        outWidth = rect.Width;
        outHeight = rect.Height;
        // An uncropped rect is reset to default, which makes the pixel read cover the whole frame
        // and IsEmpty true for the caller.
        if (rect == new Int32Rect(0, 0, width, height))
        {
            rect = default;
        }

        if (isCropExtending)
        {
            // Padding adds to the cropped size. For example, a 150-wide rect with 20 pixels of
            // right padding is 170 wide.
            outWidth = outWidth + (left + right);
            outHeight = outHeight + (top + bottom);
        }

        return isCropExtending;
    }

    private static bool IsCropExtending(ref int rectValue, out int extendValue)
    {
        if (rectValue < 0)
        {
            extendValue = -rectValue;
            rectValue = 0;
            return true;
        }

        extendValue = 0;
        return false;
    }

    /// <summary>
    /// Single pass: unavailable backends are skipped, and the first backend whose Result has no
    /// Error wins. A Result error and a thrown exception are both recorded at this backend's index.
    /// </summary>
    private TResult Execute<TResult>(Func<BitmapProcessorImpl, Result<TResult>> tryFunc, string operationName)
    {
        Info.Out.WriteLine("{0} is starting...", operationName);
        Exception[]? errors = null;
        for (var i = 0; i < bitmapProcessorImpls.Length; i++)
        {
            BitmapProcessorImpl bitmapProcessorImpl = bitmapProcessorImpls[i];
            if (!bitmapProcessorImpl.IsAvailable)
            {
                continue;
            }

            Info.Out.Write("Trying for {0}.", bitmapProcessorImpl.Name);
            try
            {
                var result = tryFunc(bitmapProcessorImpl);
                if (result.Error is { } ex)
                {
                    Info.Out.Write("Execution failed. Reason:{0}", ex.Message);
                    // Allocated only on the first failure and sized to the backend count, so
                    // indices line up with backend names in the error message.
                    errors ??= new Exception[bitmapProcessorImpls.Length];
                    errors[i] = ex;
                }
                else
                {
                    Info.Out.WriteLine("Execution succeeded");
                    return result.Value!;
                }
            }
            catch (Exception ex)
            {
                Info.Out.WriteLine("Execution failed. Reason:{0}", ex.Message);
                errors ??= new Exception[bitmapProcessorImpls.Length];
                errors[i] = ex;
            }
        }

        return FillAndThrowErrors<TResult>(errors, operationName);
    }

    /// <summary>
    /// Makes up to two full passes over the backends, raising options.TryCount between them. A
    /// false return counts as "not successful" and records no error. An ImagingExceptionContainer
    /// stops all fallback and rethrows its inner exception with the original stack trace.
    /// </summary>
    private void Execute<TOptions>(TOptions options, Func<BitmapProcessorImpl, TryDelegate<TOptions>> tryFunc, string operationName)
        where TOptions : ImageOptionsBase
    {
        Info.Out.WriteLine("{0} is starting...", operationName);
        Exception[]? errors = null;
        // Resetting makes a reused options object get both passes again.
        options.ResetTryCount();
        while (options.TryCount < 2)
        {
            for (var i = 0; i < bitmapProcessorImpls.Length; i++)
            {
                BitmapProcessorImpl bitmapProcessorImpl = bitmapProcessorImpls[i];
                try
                {
                    if (!bitmapProcessorImpl.IsAvailable)
                    {
                        continue;
                    }

                    Info.Out.Write("{0}. try for {1}.", options.TryCount + 1, bitmapProcessorImpl.Name);
                    if (tryFunc(bitmapProcessorImpl)(options))
                    {
                        Info.Out.WriteLine(" Succeeded.");
                        return;
                    }

                    Info.Out.WriteLine(" Not successful.");
                }
                catch (ImagingExceptionContainer cex)
                {
                    Info.Out.WriteLine(" Failed. Reason:{0}", cex.InnerException.Message);
                    ExceptionDispatchInfo.Capture(cex.InnerException).Throw();
                }
                catch (Exception ex)
                {
                    Info.Out.WriteLine(" Failed. Reason:{0}", ex.Message);
                    errors ??= new Exception[bitmapProcessorImpls.Length];
                    // A failure on the second pass overwrites the first pass's error for the same
                    // backend.
                    errors[i] = ex;
                }
            }

            options.IncreaseTryCount();
        }

        FillAndThrowErrors(errors, operationName);
    }

    /// <summary>
    /// Same two-pass scheme, but the result comes through the out parameter. Here every exception,
    /// including ImagingExceptionContainer, is recorded and fallback continues.
    /// </summary>
    private TResult Execute<TOptions, TResult>(TOptions options, Func<BitmapProcessorImpl, TryDelegate<TOptions, TResult>> tryFunc, string operationName)
        where TOptions : ImageOptionsBase
    {
        Info.Out.WriteLine("{0} is starting...", operationName);
        Exception[]? errors = null;
        options.ResetTryCount();
        while (options.TryCount < 2)
        {
            for (var i = 0; i < bitmapProcessorImpls.Length; i++)
            {
                BitmapProcessorImpl bitmapProcessorImpl = bitmapProcessorImpls[i];
                try
                {
                    if (!bitmapProcessorImpl.IsAvailable)
                    {
                        continue;
                    }

                    Info.Out.Write("{0}. try for {1}.", options.TryCount + 1, bitmapProcessorImpl.Name);
                    if (tryFunc(bitmapProcessorImpl)(options, out var result))
                    {
                        Info.Out.WriteLine(" Succeeded.");
                        return result;
                    }

                    Info.Out.WriteLine(" Not successful.");
                }
                catch (Exception ex)
                {
                    Info.Out.WriteLine(" Failed. Reason:{0}", ex.Message);
                    errors ??= new Exception[bitmapProcessorImpls.Length];
                    errors[i] = ex;
                }
            }

            options.IncreaseTryCount();
        }

        return FillAndThrowErrors<TResult>(errors, operationName);
    }

    private void FillAndThrowErrors(Exception[]? errors, string operationName)
    {
        FillAndThrowErrors<bool>(errors, operationName);
    }

    /// <summary>
    /// Always throws. The generic return type only lets callers write it as a return expression.
    /// Any backend without a recorded exception, whether unavailable or merely unsuccessful, is
    /// described as not found on the system. The first recorded exception becomes the inner
    /// exception.
    /// </summary>
    private T FillAndThrowErrors<T>(Exception[]? errors, string operationName)
    {
        // With no errors recorded, every backend gets the not-found sentence.
        errors ??= new Exception[bitmapProcessorImpls.Length];
        Exception? outerEx = null;
        StringBuilder sb = StringBuilderCache.Acquire(16);
        sb.Append(operationName)
            .Append(" failed. ");

        for (var i = 0; i < errors.Length; i++)
        {
            var ex = errors[i];
            BitmapProcessorImpl bitmapProcessorImpl = bitmapProcessorImpls[i];
            if (ex is { } errorAtI)
            {
                sb.AppendFormat("'{0}' threw an exception of type '{1}' and with message '{2}'. ",
                    bitmapProcessorImpl.Name, errorAtI.GetType(), errorAtI.Message);

                if (outerEx == null)
                {
                    outerEx = errorAtI;
                    sb.Append("For more details about the exception, see the inner exception. ");
                }
            }
            else
            {
                sb.AppendFormat(
                    "'{0}' ({1}) was not found on the system. If the platform on which the application is running supports '{0}', make sure that your project uses it. ",
                    bitmapProcessorImpl.Name, bitmapProcessorImpl.Link);
            }
        }

        // Removes the trailing space left by the last appended sentence. The builder is never
        // empty here, because the operation name is always appended.
        if (sb.Length > 0)
        {
            var r = sb;
            int length = r.Length - 1;
            r.Length = length;
        }

        throw new InvalidOperationException(StringBuilderCache.ReleaseAndToString(sb), outerEx);
    }

    /// <summary>
    /// Carries either a value or an error from one backend attempt. Error set means failure.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    private readonly struct Result<TResult>
    {
        public readonly TResult? Value;
        public readonly Exception? Error;

        public Result(TResult value)
        {
            Value = value;
            Error = null;
        }

        public Result(Exception? error)
        {
            Value = default;
            Error = error;
        }

    }

    [StructLayout(LayoutKind.Auto)]
    private readonly struct TryResult<TResult>
    {
        public readonly bool Success;
        public readonly TResult? Result;

        public TryResult(bool success)
        {
            Success = success;
            Result = default;
        }

        public TryResult(bool success, TResult result) : this(success)
        {
            Result = result;
        }
    }

    private delegate bool TryDelegate<TOptions>(TOptions options);

    /// <summary>
    /// Reports success through the return value and the produced object through the out parameter.
    /// </summary>
    private delegate bool TryDelegate<TOptions, TResult>(TOptions options, out TResult nativeBitmap);
}
