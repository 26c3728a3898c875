/*
 * Reads the fixed fields at the start of an ICC color profile and classifies its data color space.
 * The constructor reads 21 big-endian 32-bit values in a row from offset 0, covering the first 84
 * bytes. Because each read advances the stream, the field order must follow the ICC header layout.
 */
using RalsaLin.IO;
using System.IO;

namespace RalsaLin.Drawing
{
    internal readonly struct ICCProfileHeader
    {
        public readonly uint ProfileSize;
        public readonly uint PreferredCMMType;
        public readonly uint ProfileVersion;
        public readonly uint ProfileClass;
        public readonly uint DataColorSpace;
        public readonly uint ProfileConnectionSpace;
        /// <summary>
        /// The creation date and time span 12 bytes, held as three words.
        /// </summary>
        public readonly uint DateTimeCreated0;
        public readonly uint DateTimeCreated1;
        public readonly uint DateTimeCreated2;
        public readonly uint ProfileFileSignature;
        public readonly uint PrimaryPlatformSignature;
        public readonly uint ProfileFlags;
        public readonly uint DeviceManufacturer;
        public readonly uint DeviceModel;
        /// <summary>
        /// Device attributes take 8 bytes, stored as two words.
        /// </summary>
        public readonly uint DeviceAttributes0;
        public readonly uint DeviceAttributes1;
        public readonly uint RenderingIntent;
        /// <summary>
        /// The illuminant is an XYZ triple of three 4-byte values.
        /// </summary>
        public readonly uint Illuminant0;
        public readonly uint Illuminant1;
        public readonly uint Illuminant2;
        public readonly uint ProfileCreatorSignature;

        /// <summary>
        /// Header bytes after the creator signature, up to the ICC header's 128 bytes, are not
        /// read.
        /// </summary>
        public ICCProfileHeader(byte[] colorProfile)
        {
            using (MemoryStream reader = new MemoryStream(colorProfile))
            {
                this.ProfileSize = reader.ReadUInt32BE();
                this.PreferredCMMType = reader.ReadUInt32BE();
                this.ProfileVersion = reader.ReadUInt32BE();
                this.ProfileClass = reader.ReadUInt32BE();
                this.DataColorSpace = reader.ReadUInt32BE();
                this.ProfileConnectionSpace = reader.ReadUInt32BE();
                this.DateTimeCreated0 = reader.ReadUInt32BE();
                this.DateTimeCreated1 = reader.ReadUInt32BE();
                this.DateTimeCreated2 = reader.ReadUInt32BE();
                this.ProfileFileSignature = reader.ReadUInt32BE();
                this.PrimaryPlatformSignature = reader.ReadUInt32BE();
                this.ProfileFlags = reader.ReadUInt32BE();
                this.DeviceManufacturer = reader.ReadUInt32BE();
                this.DeviceModel = reader.ReadUInt32BE();
                this.DeviceAttributes0 = reader.ReadUInt32BE();
                this.DeviceAttributes1 = reader.ReadUInt32BE();
                this.RenderingIntent = reader.ReadUInt32BE();
                this.Illuminant0 = reader.ReadUInt32BE();
                this.Illuminant1 = reader.ReadUInt32BE();
                this.Illuminant2 = reader.ReadUInt32BE();
                this.ProfileCreatorSignature = reader.ReadUInt32BE();
            }
        }

        /// <summary>
        /// The signature is four ASCII characters packed big-endian, so 'CMYK' is 0x434D594B, and
        /// 'RGB ' ends with a space. Any other signature yields -1 cast to ColorSpaceType.
        /// </summary>
        public ColorSpaceType DataColorSpaceType => this.DataColorSpace switch
        {
            ((uint)'G' << 24) | ((uint)'R' << 16) | ((uint)'A' << 8) | (uint)'Y' => ColorSpaceType.Gray,
            ((uint)'R' << 24) | ((uint)'G' << 16) | ((uint)'B' << 8) | (uint)' ' => ColorSpaceType.Rgb,
            ((uint)'C' << 24) | ((uint)'M' << 16) | ((uint)'Y' << 8) | (uint)'K' => ColorSpaceType.Cmyk,
            _ => unchecked((ColorSpaceType)(-1)),
        };
    }
}
