/*
 * Runs bitmap operations by trying an ordered list of imaging backends and returning the first
 * result that succeeds. Stream-based methods go through the single-pass Execute, which gives each
 * available backend one attempt. Option-based methods use the Execute overloads, which make two
 * rounds over all backends and keep the round number on the options object. Failures are recorded
 * by backend index, and if nothing succeeds FillAndThrowErrors turns them into one
 * InvalidOperationException. Adjust chains a Decode, a pixel read with crop and conversion, and a
 * nested PNG Encode into a memory stream.
 */
using RalsaLin.Drawing.Imaging.Impl;
using RalsaLin.Drawing.Imaging.Options;
using RalsaLin.Drawing.Imaging.PixelConverters;
using System;
using System.Buffers;
using System.IO;
using System.Runtime.ExceptionServices;
using System.Text;
using RalsaLin.Drawing.Imaging;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging
{
	internal class BitmapProcessor
	{
		private static BitmapProcessorImpl CreateWpfImpl(bool verifyCanShutdownDispatcher)
		{
			return new WpfBitmapProcessorImpl(verifyCanShutdownDispatcher);
		}

		private static BitmapProcessorImpl CreateGdiPlusImpl()
		{
			return new GdiPlusBitmapProcessorImpl();
		}

		/// <summary>
		/// Holds the backends in the order they are tried. The array passed in is kept as it is,
		/// not copied.
		/// </summary>
		private readonly BitmapProcessorImpl[] bitmapProcessorImpls;

		internal BitmapProcessor() : this(DefaultImpls)
		{
			// The chained constructor has already stored the list, and this logs the availability
			// of each default backend.
			Info.Out.WriteLine("Bitmap processors are initializing...");
			foreach(BitmapProcessorImpl bitmapProcessorImpl in DefaultImpls)
			{
				Info.Out.WriteLine("{0}: {1}", bitmapProcessorImpl.Name, bitmapProcessorImpl.IsAvailable ? "Available" : "Unavailable");
			}
		}

		internal BitmapProcessor(params BitmapProcessorImpl[] bitmapProcessorImpls)
		{
			this.bitmapProcessorImpls = bitmapProcessorImpls;
		}

		public TOutput Decode<TParam, TOutput>(Stream stream, TParam parameter, Func<BitmapDecoder, TParam, TOutput> func)
		{
			return Execute(bitmapProcessorImpl =>
			{
				// Rewinds before each attempt, because a backend that failed may have left the
				// stream partly read.
				stream.Position = 0;
				using(BitmapDecoder bitmapDecoder = bitmapProcessorImpl.CreateDecoder(stream))
				{
					return new Result<TOutput>(func(bitmapDecoder, parameter));
				}
			}, "Bitmap decoding");
		}

		public BitmapDecoder LoadImage(Stream stream)
		{
			BitmapEncodingFormat encodingFormat = BitmapDecoder.GetEncodingFormat(stream, out _);
			DecodeImageOptions options = new DecodeImageOptions
			{
				BitmapEncodingFormat = encodingFormat,
				InputStream = stream
			};

			return Decode(options);
		}

		public void Encode<TInput>(Stream stream, BitmapEncodingFormat encodingFormat, TInput input, Action<BitmapEncoder, TInput> action)
		{
			Execute(bitmapProcessorImpl =>
			{
				// Rewinds and truncates so that bytes written by an earlier failed backend do not
				// remain in the output.
				stream.Position = 0;
				stream.SetLength(0);
				// Returning an error result instead of throwing still lets Execute move on to the
				// next backend.
				if(!bitmapProcessorImpl.CanEncodeTo(encodingFormat))
				{
					return new Result<object>(new NotSupportedException("Bitmap encoding format '" + encodingFormat + "' is not supported."));
				}

				using(BitmapEncoder bitmapEncoder = bitmapProcessorImpl.CreateEncoder(stream, encodingFormat))
				{
					action(bitmapEncoder, input);
					return new Result<object>();
				}
			}, "Bitmap encoding");
		}

		public Stream Shrink(Stream stream, double width, double height, double dpi)
		{
			return Execute(bitmapProcessorImpl =>
			{
				// Each backend reads the input from its start.
				stream.Position = 0;
				return new Result<Stream>(bitmapProcessorImpl.Shrink(stream, width, height, dpi));
			}, "Bitmap shrinking");
		}

		public Stream RasterizeMetafile(Stream stream, double scaleFactor)
		{
			// Asks each backend in order and returns the first rasterized stream, or null when no
			// backend rasterizes it.
			for(int i = 0; i < bitmapProcessorImpls.Length; i++)
			{
				if(bitmapProcessorImpls[i].TryRasterizeMetafile(stream, scaleFactor, out Stream rasterizedStream))
				{
					return rasterizedStream;
				}
			}
			return null;
		}

		public Stream Adjust(Stream stream, double cropLeft, double cropTop, double cropRight, double cropBottom, double brightness, double contrast, double opacity, int? transparentColorArgb, ArrayPool<byte> arrayPool = null)
		{
			Thickness crop = new Thickness(cropLeft, cropTop, cropRight, cropBottom);
			// Crop sides are fractions of the image size, and negative sides only add margin, so
			// they count as zero here. If the kept fractions on one axis sum to 1 or more, nothing
			// remains and null is returned; for example, left 0.6 and right 0.5.
			if(Math.Max(crop.Left, 0) + Math.Max(crop.Right, 0) >= 1 || Math.Max(crop.Top, 0) + Math.Max(crop.Bottom, 0) >= 1) return null;
			// With no crop and neutral settings, the input stream itself is returned, not a copy.
			if(crop == default && brightness == 0 && contrast == 0 && opacity == 1 && !transparentColorArgb.HasValue) return stream;

			// Only adjustments that differ from their neutral value get a converter. The others
			// are passed as null.
			BitmapPixelFormatConverter pixelConverter = BitmapPixelFormatConverter.Compose(
				contrast != 0 || brightness != 0 ? new Bgra32ContrastBrightnessConverter(contrast, brightness) : null,
				opacity != 1 ? new Bgra32OpacityConverter(opacity) : null,
				transparentColorArgb.HasValue ? CreateTransparentColorConverter(transparentColorArgb.Value) : null);
			if(arrayPool == null) arrayPool = ArrayPool<byte>.Shared;

			// The tuple carries everything the static AdjustInternal needs, since it receives only
			// the decoder and this one parameter.
			return Decode(stream, (Thickness: crop, PixelConverter: pixelConverter, ArrayPool: arrayPool, Processor: this),
				AdjustInternal);
		}

		private static Stream AdjustInternal(BitmapDecoder decoder, (Thickness Crop, BitmapPixelFormatConverter PixelConverter, ArrayPool<byte> ArrayPool, BitmapProcessor Processor) tuple)
		{
			MemoryStream stream = new MemoryStream();
			// Only the first frame is adjusted and written to the PNG.
			BitmapFrame frame = decoder.Frames[0];
			int frameWidth = frame.Width;
			int frameHeight = frame.Height;

			// rect is the source region to read. left, top, right and bottom are pixel margins
			// added around it where the crop is negative.
			bool extend = IsCropExtending(frameWidth, frameHeight, tuple.Crop,
				out var actualWidth, out var actualHeight, out Int32Rect rect, out int left, out int top, out int right, out int bottom);

			ArrayPool<byte> arrayPool = tuple.ArrayPool;
			// Pixels are requested as Bgra32 for the region rect, with the composed converter and
			// the pool passed along. All the work happens inside the callback, while the buffer is
			// available.
			frame.ReadPixels(buffer =>
			{
				IResizeableArray<byte> bufferWrapper = ResizeableArray<byte>.Create(buffer);
				try
				{
					if(extend)
					{
						// Bgra32 uses four bytes per pixel, so 180 by 119 needs 85,680 bytes. The
						// rented array may be longer, so the segment below is limited to length.
						int length = 4 * actualWidth * actualHeight;
						byte[] array = arrayPool.Rent(length);

						// When a region was read, the source buffer holds only that region, so its
						// size replaces the frame size. An empty rect means the whole frame.
						if(!rect.IsEmpty)
						{
							frameWidth = rect.Width;
							frameHeight = rect.Height;
						}

						BitmapCropper.ExtendBgra32(buffer.Array, buffer.Offset, array, 0, frameWidth, frameHeight, top, left, right, bottom);
						buffer = new ArraySegment<byte>(array, 0, length);
						// From here on, the finally block disposes this wrapper over the rented
						// array instead of the one over the decoded buffer.
						bufferWrapper = ResizeableArray<byte>.Create(buffer, null, true);
					}

					// The color profile is kept only for RGB or indexed sources, because
					// GetUnderlyingColorSpaceType reports indexed as RGB.
					BitmapFrame bitmapFrame = BitmapFrame.Create(actualWidth, actualHeight, BitmapPixelFormat.Bgra32,
						bufferWrapper.Value, palette: null, frame.PixelFormat.GetUnderlyingColorSpaceType() == ColorSpaceType.Rgb ? frame.ColorProfile : null, frame.DpiX, frame.DpiY);
					// Goes through the public Encode, so PNG writing also falls back across
					// backends, and writes into the stream returned below.
					tuple.Processor.Encode(stream, BitmapEncodingFormat.Png, bitmapFrame, (encoder, af) => encoder.WriteFrame(af));
				}
				finally
				{
					bufferWrapper.Dispose();
				}
			}, BitmapPixelFormat.Bgra32, tuple.PixelConverter, rect, arrayPool);

			// Rewinds so the caller reads the PNG from its start.
			stream.Position = 0;
			return stream;
		}

		private static Bgra32ColorConverter CreateTransparentColorConverter(int argb)
		{
			// Splits the packed ARGB value into bytes. For example, 0xFF00FF00 gives a 255, r 0, g
			// 255, b 0.
			byte a = (byte)(argb >> 24);
			byte r = (byte)(argb >> 16);
			byte g = (byte)(argb >> 8);
			byte b = (byte)argb;

			// The converter gets the exact color with its alpha, and the same RGB with alpha 0.
			return new Bgra32ColorConverter(new ColorRgba(r, g, b, a), new ColorRgba(r, g, b, 0));
		}

		/// <summary>
		/// Turns crop fractions into a pixel rectangle plus margins and reports whether any side
		/// adds margin. For example, 200 by 100 with left 0.1 and top -0.2 gives rectLeft (int)20.5
		/// = 20 and rectTop (int)-19.5 = -19. That -19 becomes a top margin of 19 with rectTop 0,
		/// so rect is (20, 0, 180, 100) and the output is 180 by 119.
		/// </summary>
		private static bool IsCropExtending(int width, int height, Thickness crop, out int outWidth, out int outHeight, out Int32Rect rect, out int left, out int top, out int right, out int bottom)
		{
			// With no crop, the result is full size, an empty rect and no margins.
			if(crop == default)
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

			// Adding 0.5 and then truncating rounds positive values to nearest. Truncation goes
			// toward zero, so negative values come out as in the -19.5 case.
			int rectLeft = (int)(crop.Left * width + 0.5);
			int rectTop = (int)(crop.Top * height + 0.5);
			int rectRight = (int)(crop.Right * width + 0.5);
			int rectBottom = (int)(crop.Bottom * height + 0.5);
			bool extendLeft = IsCropExtending(ref rectLeft, out left);
			bool extendTop = IsCropExtending(ref rectTop, out top);
			bool extendRight = IsCropExtending(ref rectRight, out right);
			bool extendBottom = IsCropExtending(ref rectBottom, out bottom);
			bool extend = extendLeft | extendTop | extendRight | extendBottom;

			rect = new Int32Rect(rectLeft, rectTop, width - rectLeft - rectRight, height - rectTop - rectBottom);
			outWidth = rect.Width;
			outHeight = rect.Height;

			// A rect covering the whole frame is reset to empty, which AdjustInternal treats as
			// the full frame.
			if(rect == new Int32Rect(0, 0, width, height)) rect = default;
			if(extend)
			{
				outWidth += left + right;
				outHeight += top + bottom;
			}
			return extend;
		}

		private static bool IsCropExtending(ref int rectValue, out int extendValue)
		{
			// A negative offset means the crop grows the image on that side. Its size becomes the
			// margin, and the offset inside the source becomes 0.
			if(rectValue < 0)
			{
				extendValue = -rectValue;
				rectValue = 0;
				return true;
			}
			extendValue = 0;
			return false;
		}

		public BitmapDecoder Decode(DecodeImageOptions options)
		{
			// The option-based Execute gives each backend two rounds.
			return Execute<DecodeImageOptions, BitmapDecoder>(options, bitmapProcessorImpl => bitmapProcessorImpl.TryDecode, "Bitmap decoding");
		}

		public void Encode(EncodeImageOptions options)
		{
			Execute(options, bitmapProcessorImpl => bitmapProcessorImpl.TryEncode, "Bitmap encoding");
		}

		public Stream Convert(Stream stream, BitmapEncodingFormat encodingFormat)
		{
			Stream outStream = Decode(stream, encodingFormat, (decoder, ef) =>
			{
				// When the format already matches, returning null makes the ?? below return the
				// input stream instead of re-encoding it.
				if(decoder.EncodingFormat == ef) return null;

				MemoryStream ms = new MemoryStream();
				// Encode runs inside the decode callback, so the decoder stays open until the
				// first frame has been written.
				Encode(ms, ef, decoder, (encoder, d) => encoder.WriteFrame(d.Frames[0]));
				return ms;
			}) ?? stream;

			// The input stream may be the one returned, so it is rewound only if it can seek.
			if(outStream.CanSeek) outStream.Position = 0;
			return outStream;
		}

		public void Crop(CropImageOptions options)
		{
			Execute(options, bitmapProcessorImpl => bitmapProcessorImpl.TryCrop, "Bitmap cropping");
		}

		public void Merge(MergeImageOptions options)
		{
			Execute(options, bitmapProcessorImpl => bitmapProcessorImpl.TryMerge, "Bitmap merging");
		}

		public void Resize(ResizeImageOptions options)
		{
			Execute(options, bitmapProcessorImpl => bitmapProcessorImpl.TryResize, "Bitmap resizing");
		}

		public void RotateFlip(RotateFlipImageOptions options)
		{
			Execute(options, bitmapProcessorImpl => bitmapProcessorImpl.TryRotateFlip, "Bitmap rotate & flipping");
		}

		/// <summary>
		/// Gives each available backend one attempt. A returned error and a thrown exception are
		/// both recorded by backend index, and the loop continues. The first result without an
		/// error is returned.
		/// </summary>
		private TResult Execute<TResult>(Func<BitmapProcessorImpl, Result<TResult>> tryFunc, string operationName)
		{
			Info.Out.WriteLine("{0} is starting...", operationName);
			Exception[] errors = null;

			for(int i = 0; i < bitmapProcessorImpls.Length; i++)
			{
				BitmapProcessorImpl impl = bitmapProcessorImpls[i];
				// A skipped backend gets no error entry, so FillAndThrowErrors reports it as not
				// found.
				if(!impl.IsAvailable) continue;

				Info.Out.Write("Trying for {0}.", impl.Name);
				try
				{
					Result<TResult> result = tryFunc(impl);
					if(result.Error != null)
					{
						Info.Out.Write("Execution failed. Reason:{0}", result.Error.Message);
						// The array is created on the first failure and sized to all backends, so
						// its indexes match bitmapProcessorImpls.
						if(errors == null) errors = new Exception[bitmapProcessorImpls.Length];
						errors[i] = result.Error;
					}
					else
					{
						Info.Out.WriteLine("Execution succeeded");
						return result.Value;
					}
				}
				catch(Exception ex)
				{
					Info.Out.WriteLine("Execution failed. Reason:{0}", ex.Message);
					if(errors == null) errors = new Exception[bitmapProcessorImpls.Length];
					errors[i] = ex;
				}
			}

			return FillAndThrowErrors<TResult>(errors, operationName);
		}

		/// <summary>
		/// Makes two rounds, with TryCount 0 and then 1, over all available backends, and the first
		/// true return ends the call.
		/// </summary>
		private void Execute<TOptions>(TOptions options,
			Func<BitmapProcessorImpl, TryDelegate<TOptions>> tryFunc, string operationName)
			where TOptions : ImageOptionsBase
		{
			Info.Out.WriteLine("{0} is starting...", operationName);
			Exception[] errors = null;
			// The count lives on the options object, so it is reset in case the same options have
			// run before.
			options.ResetTryCount();

			while(options.TryCount < 2)
			{
				for(int i = 0; i < bitmapProcessorImpls.Length; i++)
				{
					BitmapProcessorImpl impl = bitmapProcessorImpls[i];

					try
					{
						if(!impl.IsAvailable) continue;

						Info.Out.Write("{0}. try for {1}.", options.TryCount + 1, impl.Name);
						if(tryFunc(impl)(options))
						{
							Info.Out.WriteLine(" Succeeded.");
							return;
						}
						Info.Out.WriteLine(" Not successful.");
					}
					catch(ImagingExceptionContainer ex)
					{
						//If it's an exception that we recognize clearly and it's happening every time we do this, we should throw it immediately
						Info.Out.WriteLine(" Failed. Reason:{0}", ex.InnerException.Message);
						// This exception type stops all further attempts, and its inner exception
						// is rethrown with its original stack trace.
						ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
					}
					catch(Exception ex)
					{
						Info.Out.WriteLine(" Failed. Reason:{0}", ex.Message);
						if(errors == null) errors = new Exception[bitmapProcessorImpls.Length];
						// In the second round, a new exception from the same backend replaces the
						// one from the first round.
						errors[i] = ex;
					}
				}
				options.IncreaseTryCount();
			}

			FillAndThrowErrors(errors, operationName);
		}

		/// <summary>
		/// Uses the same two-round scheme for operations that return a value. There is no
		/// ImagingExceptionContainer case, so such an exception is recorded like any other.
		/// </summary>
		private TResult Execute<TOptions, TResult>(TOptions options,
			Func<BitmapProcessorImpl, TryDelegate<TOptions, TResult>> tryFunc, string operationName)
			where TOptions : ImageOptionsBase
		{
			Info.Out.WriteLine("{0} is starting...", operationName);
			Exception[] errors = null;
			options.ResetTryCount();

			while(options.TryCount < 2)
			{
				for(int i = 0; i < bitmapProcessorImpls.Length; i++)
				{
					BitmapProcessorImpl impl = bitmapProcessorImpls[i];

					try
					{
						if(!impl.IsAvailable) continue;

						Info.Out.Write("{0}. try for {1}.", options.TryCount + 1, impl.Name);
						if(tryFunc(impl)(options, out TResult image))
						{
							Info.Out.WriteLine(" Succeeded.");
							return image;
						}
						Info.Out.WriteLine(" Not successful.");
					}
					catch(Exception ex)
					{
						Info.Out.WriteLine(" Failed. Reason:{0}", ex.Message);
						if(errors == null) errors = new Exception[bitmapProcessorImpls.Length];
						errors[i] = ex;
					}
				}
				options.IncreaseTryCount();
			}

			return FillAndThrowErrors<TResult>(errors, operationName);
		}

		private void FillAndThrowErrors(Exception[] errors, string operationName)
		{
			// The void form for callers without a result. It always throws.
			FillAndThrowErrors<bool>(errors, operationName);
		}

		/// <summary>
		/// Builds one message that names each backend in order, giving its exception type and
		/// message if it recorded one and otherwise the not-found text with its link. The first
		/// recorded exception becomes the inner exception. It never returns; T only lets callers
		/// write return.
		/// </summary>
		private T FillAndThrowErrors<T>(Exception[] errors, string operationName)
		{
			// If nothing recorded an error, for example every backend was unavailable or each just
			// returned false, every backend is listed as not found.
			if(errors == null) errors = new Exception[bitmapProcessorImpls.Length];

			Exception innerEx = null;
			StringBuilder sb = StringBuilderCache.Acquire();
			sb.Append(operationName).Append(" failed. ");
			for(int i = 0; i < errors.Length; i++)
			{
				Exception ex = errors[i];
				BitmapProcessorImpl proc = bitmapProcessorImpls[i];
				if(ex != null)
				{
					sb.AppendFormat("'{0}' threw an exception of type '{1}' and with message '{2}'. ",
						proc.Name, ex.GetType(), ex.Message);
					if(innerEx == null)
					{
						innerEx = ex;
						sb.Append("For more details about the exception, see the inner exception. ");
					}
				}
				else
				{
					sb.AppendFormat("'{0}' ({1}) was not found on the system. If the platform on which the application is running supports '{0}', make sure that your project uses it. ",
						proc.Name, proc.Link);
				}
			}
			// Removes the trailing space left after the last sentence.
			if(sb.Length > 0) --sb.Length;

			throw new InvalidOperationException(StringBuilderCache.ReleaseAndToString(sb), innerEx);
		}

		/// <summary>
		/// Carries either a value or an error from one backend attempt.
		/// </summary>
		private struct Result<TResult>
		{
			public readonly TResult Value;
			public readonly Exception Error;

			public Result(TResult value)
			{
				Value = value;
				Error = null;
			}

			public Result(Exception error)
			{
				Value = default;
				Error = error;
			}
		}

		private struct TryResult<TResult>
		{
			public readonly bool Success;
			public readonly TResult Result;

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

		/// <summary>
		/// A true return ends the attempts. A false return moves on to the next backend.
		/// </summary>
		private delegate bool TryDelegate<TOptions>(TOptions options);

		private delegate bool TryDelegate<TOptions, TResult>(TOptions options, out TResult nativeBitmap);

		/// <summary>
		/// WPF and GDI+ get working backends only where the platform supports them. Otherwise a
		/// NotAvailableBitmapProcessorImpl holds a name and link for error messages.
		/// </summary>
		internal static readonly BitmapProcessorImpl WpfImpl = WpfInterop.HasWpf ? CreateWpfImpl(true) : new NotAvailableBitmapProcessorImpl("WPF", "https://docs.microsoft.com/en-us/dotnet/desktop/wpf/");
		internal static readonly BitmapProcessorImpl WpfUnsafeImpl = WpfInterop.HasWpf ? CreateWpfImpl(false) : new NotAvailableBitmapProcessorImpl("WPF", "https://docs.microsoft.com/en-us/dotnet/desktop/wpf/");
		internal static readonly BitmapProcessorImpl GdiPlusImpl = GdiPlusInterop.CanUseGdiPlus ? CreateGdiPlusImpl() : new NotAvailableBitmapProcessorImpl("System.Drawing", "https://docs.microsoft.com/en-us/dotnet/api/system.drawing");
		internal static readonly BitmapProcessorImpl SkiaImpl = new NotAvailableBitmapProcessorImpl("SkiaSharp", "https://www.nuget.org/packages/SkiaSharp/");
		internal static readonly BitmapProcessorImpl ImageSharpImpl = new NotAvailableBitmapProcessorImpl("ImageSharp", "https://github.com/SixLabors/ImageSharp/");

		internal static readonly BitmapProcessorImpl DefaultImpl = new DefaultBitmapProcessorImpl();
		/// <summary>
		/// Sets the order of attempts. The first available backend that succeeds wins, and
		/// DefaultImpl comes last.
		/// </summary>
		internal static readonly BitmapProcessorImpl[] DefaultImpls =
		{
			WpfImpl,
			GdiPlusImpl,
			SkiaImpl,
			ImageSharpImpl,
			DefaultImpl
		};

		/// <summary>
		/// Declared after DefaultImpls because static initializers run in text order. The
		/// constructor reads DefaultImpls, which would still be null if this field came first.
		/// </summary>
		internal static readonly BitmapProcessor Default = new BitmapProcessor();
	}
}
