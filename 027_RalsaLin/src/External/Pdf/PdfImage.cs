// An image XObject of the written document, filled by the bitmap loader (which writes the encoded
// data).
using System.IO;
using RalsaLin;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging.Pdf;

namespace External.Pdf
{
    internal sealed class PdfImage : PdfDictionary, IPdfImage
    {
        private PdfImage(PdfDocument owner)
        {
            Owner = owner;
            Reset();
        }

        public static PdfImage Create(PdfDocument owner) => new PdfImage(owner);

        public PdfDocument Owner { get; }

        /// <summary>The size that the image is drawn at, in points.</summary>
        public Size Size { get; private set; }

        public string Title { get; private set; }

        public string Description { get; private set; }

        public void SetMetadata(string title, string description)
        {
            Title = title;
            Description = description;
        }

        public void SetPixelSize(int width, int height)
        {
            this["/Width"] = new PdfInteger(width);
            this["/Height"] = new PdfInteger(height);
        }

        public void SetColorSpace(ColorSpaceType colorSpaceType, Color[] palette, byte[] colorProfile, bool isColorProfileZlibCompressed)
        {
            PdfItem space;
            int components;
            switch (colorSpaceType)
            {
                case ColorSpaceType.Gray:
                    space = new PdfName("/DeviceGray");
                    components = 1;
                    break;
                case ColorSpaceType.Cmyk:
                    space = new PdfName("/DeviceCMYK");
                    components = 4;
                    break;
                default:
                    space = new PdfName("/DeviceRGB");
                    components = 3;
                    break;
            }
            if (colorProfile != null)
            {
                var profile = new PdfDictionary();
                profile["/N"] = new PdfInteger(components);
                profile["/Alternate"] = space;
                if (isColorProfileZlibCompressed)
                    profile["/Filter"] = new PdfName("/FlateDecode");
                profile.Stream = new PdfStream(colorProfile);
                var iccBased = new PdfArray();
                iccBased.Add(new PdfName("/ICCBased"));
                iccBased.Add(profile);
                space = iccBased;
            }
            if (colorSpaceType == ColorSpaceType.Indexed && palette != null)
            {
                // The palette entries as RGB bytes: [/Indexed base hival lookup].
                var lookup = new char[palette.Length * 3];
                for (int i = 0; i < palette.Length; i++)
                {
                    palette[i].TryGetArgb(out _, out byte r, out byte g, out byte b);
                    lookup[i * 3] = (char)r;
                    lookup[i * 3 + 1] = (char)g;
                    lookup[i * 3 + 2] = (char)b;
                }
                var indexed = new PdfArray();
                indexed.Add(new PdfName("/Indexed"));
                indexed.Add(colorProfile != null ? space : new PdfName("/DeviceRGB"));
                indexed.Add(new PdfInteger(palette.Length - 1));
                indexed.Add(new PdfString(new string(lookup), PdfStringEncoding.RawEncoding));
                space = indexed;
            }
            this["/ColorSpace"] = space;
        }

        public void SetBitsPerComponent(int value) => this["/BitsPerComponent"] = new PdfInteger(value);

        public void SetIntent(ColorRenderingIntent value)
        {
            string name;
            switch (value)
            {
                case ColorRenderingIntent.RelativeColorimetric: name = "/RelativeColorimetric"; break;
                case ColorRenderingIntent.AbsoluteColorimetric: name = "/AbsoluteColorimetric"; break;
                case ColorRenderingIntent.Saturation:
                case ColorRenderingIntent.ColorSaturation: name = "/Saturation"; break;
                default: name = "/Perceptual"; break;
            }
            this["/Intent"] = new PdfName(name);
        }

        public void SetMaskColor(int[] value)
        {
            var mask = new PdfArray();
            foreach (int item in value)
                mask.Add(new PdfInteger(item));
            this["/Mask"] = mask;
        }

        public IPdfImage SetMask()
        {
            var mask = new PdfImage(Owner);
            mask["/ImageMask"] = new PdfBoolean(true);
            mask.Remove("/ColorSpace");
            this["/Mask"] = mask;
            return mask;
        }

        public IPdfImage SetSoftMask(int bitsPerComponent)
        {
            var softMask = new PdfImage(Owner);
            softMask["/ColorSpace"] = new PdfName("/DeviceGray");
            softMask.SetBitsPerComponent(bitsPerComponent);
            this["/SMask"] = softMask;
            return softMask;
        }

        /// <summary>The soft mask of this image was premultiplied with black: its Matte is all zeros.</summary>
        public void SetMatte()
        {
            if (!(this["/SMask"] is PdfDictionary softMask))
                return;
            int components = this["/ColorSpace"] is PdfName name && name.Value == "/DeviceGray" ? 1 : this["/ColorSpace"] is PdfName cmyk && cmyk.Value == "/DeviceCMYK" ? 4 : 3;
            var matte = new PdfArray();
            for (int i = 0; i < components; i++)
                matte.Add(new PdfInteger(0));
            softMask["/Matte"] = matte;
        }

        public void SetDecode(DoubleInterval[] value)
        {
            var decode = new PdfArray();
            foreach (var interval in value)
            {
                decode.Add(new PdfReal(interval.Min));
                decode.Add(new PdfReal(interval.Max));
            }
            this["/Decode"] = decode;
        }

        public void SetSize(double width, double height) => Size = new Size(width, height);

        public void SetMetadata(byte[] value)
        {
            var metadata = new PdfDictionary();
            metadata["/Type"] = new PdfName("/Metadata");
            metadata["/Subtype"] = new PdfName("/XML");
            metadata.Stream = new PdfStream(value);
            this["/Metadata"] = metadata;
        }

        public Stream OpenWriteFlateDecode(int predictor, int columns, int colors, int bitsPerComponent)
        {
            this["/Filter"] = new PdfName("/FlateDecode");
            if (predictor > 1)
            {
                var parameters = new PdfDictionary();
                parameters["/Predictor"] = new PdfInteger(predictor);
                parameters["/Columns"] = new PdfInteger(columns);
                parameters["/Colors"] = new PdfInteger(colors);
                parameters["/BitsPerComponent"] = new PdfInteger(bitsPerComponent);
                this["/DecodeParms"] = parameters;
            }
            return new DataStream(this);
        }

        public Stream OpenWriteDCTDecode(bool? colorTransform)
        {
            this["/Filter"] = new PdfName("/DCTDecode");
            if (colorTransform.HasValue)
            {
                var parameters = new PdfDictionary();
                parameters["/ColorTransform"] = new PdfInteger(colorTransform.Value ? 1 : 0);
                this["/DecodeParms"] = parameters;
            }
            return new DataStream(this);
        }

        public Stream OpenWriteJPXDecode()
        {
            this["/Filter"] = new PdfName("/JPXDecode");
            return new DataStream(this);
        }

        /// <summary>Back to a new image XObject with no entries but its type.</summary>
        public void Reset()
        {
            foreach (var key in new System.Collections.Generic.List<string>(Keys()))
                Remove(key);
            this["/Type"] = new PdfName("/XObject");
            this["/Subtype"] = new PdfName("/Image");
            Stream = null;
        }

        private System.Collections.Generic.IEnumerable<string> Keys()
        {
            foreach (var entry in this)
                yield return entry.Key;
        }

        private void Remove(string key) => this[key] = null;

        /// <summary>Takes the encoded data; on disposal it becomes the image's stream.</summary>
        private sealed class DataStream : MemoryStream
        {
            private readonly PdfImage image;

            public DataStream(PdfImage image) => this.image = image;

            protected override void Dispose(bool disposing)
            {
                if (disposing)
                    image.Stream = new PdfStream(ToArray());
                base.Dispose(disposing);
            }
        }
    }
}
