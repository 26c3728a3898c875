/*
 * Names the one-byte marker codes of JPEG, JPEG 2000, JPEG-LS and related extension streams, each
 * tagged with a readable description. In a stream, a marker is the byte 0xFF followed by its code,
 * so the enum stores only the second byte. The values of the different families do not collide
 * here, so one enum can label markers from any of them. The Description attributes are metadata
 * only, and nothing in this enum reads them.
 */
using System.ComponentModel;

namespace RalsaLin.Drawing.Imaging.Jpeg
{
    /// <summary>
    /// Every value fits in 0x00 to 0xFE, and 0xFF, the marker prefix, has no member.
    /// </summary>
    internal enum JpegMarkerCode : byte
    {
        /// <summary>
        /// This member is zero, the enum default. In a stream, 0xFF followed by 0x00 is a stuffed
        /// data byte rather than a marker.
        /// </summary>
        [Description("Entropy-coded data segment")]
        EntropyCodedDataSegment = 0x00,

        /// <summary>
        /// The JPEG 2000 codestream markers lie within 0x4F to 0x64 and 0x90 to 0x94. They are
        /// grouped by purpose, so their values are not in numeric order.
        /// </summary>
        [Description("JPEG 2000 Start of codestream")]
        SOC = 0x4f,
        [Description("JPEG 2000 Start of tile-part")]
        SOT = 0x90,
        [Description("JPEG 2000 Start of data")]
        SOD = 0x93,
        [Description("JPEG 2000 Image and tile size")]
        SIZ = 0x51,
        [Description("JPEG 2000 Coding style default")]
        COD = 0x52,
        [Description("JPEG 2000 Coding style component")]
        COC = 0x53,
        [Description("JPEG 2000 Quantization default")]
        QCD = 0x5c,
        [Description("JPEG 2000 Quantization component")]
        QCC = 0x5d,
        [Description("JPEG 2000 Region-of-interest")]
        RGN = 0x5e,
        [Description("JPEG 2000 Progression order change")]
        POC = 0x5f,
        [Description("JPEG 2000 Packed packet headers, tile-part header")]
        TLM = 0x55,
        [Description("JPEG 2000 Tile-part lengths")]
        PLM = 0x57,
        [Description("JPEG 2000 Packet length, main header")]
        PLT = 0x58,
        [Description("JPEG 2000 Packet length, tile-part header")]
        PPM = 0x60,
        [Description("JPEG 2000 Packed packet headers, main header")]
        PPT = 0x61,
        [Description("JPEG 2000 Component registration")]
        CRG = 0x63,
        [Description("JPEG 2000 Comment")]
        COM_JPEG2000 = 0x64,

        /// <summary>
        /// SOP and EPH are in-bitstream markers that appear within packet data rather than in the
        /// main or tile-part headers.
        /// </summary>
        [Description("JPEG 2000 Start of packet")]
        SOP = 0x91,
        [Description("JPEG 2000 End of packet header")]
        EPH = 0x92,

        /// <summary>
        /// The JPEG 2000 extension markers take 0x5A, 0x5B, 0x70 to 0x79, and 0x94.
        /// </summary>
        [Description("JPEG 2000 extension Quantization default, precinct")]
        QPD = 0x5a,
        [Description("JPEG 2000 extension Quantization component, precinct")]
        QPC = 0x5b,
        [Description("JPEG 2000 extension Variable DC offset")]
        DCO = 0x70,
        [Description("Visual masking")]
        VMS = 0x71,
        [Description("JPEG 2000 extension Downsampling factor style")]
        DFS = 0x72,
        [Description("JPEG 2000 extension Arbitrary decomposition style")]
        ADS = 0x73,
        [Description("JPEG 2000 extension Multiple component transformation definition")]
        MCT = 0x74,
        [Description("JPEG 2000 extension Multiple component collection")]
        MCC = 0x75,
        [Description("JPEG 2000 extension Non-linearity point transformation")]
        NLT = 0x76,
        [Description("JPEG 2000 extension Multiple component transformation ordering")]
        MCO = 0x77,
        [Description("JPEG 2000 extension Component bit depth")]
        CBD = 0x78,
        [Description("JPEG 2000 extension Arbitrary transformation kernels")]
        ATK = 0x79,
        [Description("JPEG 2000 extension Precinct length, tile-part header")]
        RLT = 0x94,

        /// <summary>
        /// TEM, RST0 to RST7, SOI and EOI are standalone markers with no length field after them,
        /// while most other JPEG markers here start a segment that begins with a two-byte length.
        /// </summary>
        [Description("For temporary private use in arithmetic coding")]
        TEM = 0x01,
        /// <summary>
        /// The SOFn frame codes fill 0xC0 to 0xCF except 0xC4, 0xC8 and 0xCC, which belong to DHT,
        /// JPG and DAC, so a range test on 0xC0 to 0xCF alone would also match those three.
        /// </summary>
        [Description("Baseline DCT")]
        SOF0 = 0xc0,
        [Description("Extended sequential DCT, Huffman coding")]
        SOF1 = 0xc1,
        [Description("Progressive DCT, Huffman coding")]
        SOF2 = 0xc2,
        [Description("Lossless (sequential), Huffman coding")]
        SOF3 = 0xc3,
        [Description("Define Huffman table(s)")]
        DHT = 0xc4,
        [Description("Differential sequential DCT, Huffman coding")]
        SOF5 = 0xc5,
        [Description("Differential progressive DCT, Huffman coding")]
        SOF6 = 0xc6,
        [Description("Differential lossless (sequential), Huffman coding")]
        SOF7 = 0xc7,
        [Description("Reserved for JPEG extensions")]
        JPG = 0xc8,
        [Description("Extended sequential DCT, arithmetic coding")]
        SOF9 = 0xc9,
        [Description("Progressive DCT, arithmetic coding")]
        SOF10 = 0xca,
        [Description("Lossless (sequential), arithmetic coding")]
        SOF11 = 0xcb,
        [Description("Define arithmetic coding conditioning(s)")]
        DAC = 0xcc,
        [Description("Differential sequential DCT, arithmetic coding")]
        SOF13 = 0xcd,
        [Description("Differential progressive DCT, arithmetic coding")]
        SOF14 = 0xce,
        [Description("Differential lossless (sequential), arithmetic coding")]
        SOF15 = 0xcf,
        /// <summary>
        /// RST0 to RST7 are 0xD0 to 0xD7 and cycle in that order, and the low three bits give the
        /// count; for example, RST5 is 0xD5 with count 5.
        /// </summary>
        [Description("Restart with modulo 8 count \"0\"")]
        RST0 = 0xd0,
        [Description("Restart with modulo 8 count \"1\"")]
        RST1 = 0xd1,
        [Description("Restart with modulo 8 count \"2\"")]
        RST2 = 0xd2,
        [Description("Restart with modulo 8 count \"3\"")]
        RST3 = 0xd3,
        [Description("Restart with modulo 8 count \"4\"")]
        RST4 = 0xd4,
        [Description("Restart with modulo 8 count \"5\"")]
        RST5 = 0xd5,
        [Description("Restart with modulo 8 count \"6\"")]
        RST6 = 0xd6,
        [Description("Restart with modulo 8 count \"7\"")]
        RST7 = 0xd7,
        /// <summary>
        /// SOI opens a JPEG stream and EOI closes it, and SOS is followed by its header and then
        /// entropy-coded data up to the next marker.
        /// </summary>
        [Description("Start of image")]
        SOI = 0xd8,
        [Description("End of image")]
        EOI = 0xd9,
        [Description("Start of scan")]
        SOS = 0xda,
        [Description("Define quantization table(s)")]
        DQT = 0xdb,
        [Description("Define number of lines")]
        DNL = 0xdc,
        [Description("Define restart interval")]
        DRI = 0xdd,
        [Description("Define hierarchical progression")]
        DHP = 0xde,
        [Description("Expand reference component(s)")]
        EXP = 0xdf,
        /// <summary>
        /// APP0 to APP15 take 0xE0 to 0xEF, one code per application segment number; for example,
        /// APP1 is 0xE1.
        /// </summary>
        [Description("Reserved for application segments 0")]
        APP0 = 0xe0,
        [Description("Reserved for application segments 1")]
        APP1 = 0xe1,
        [Description("Reserved for application segments 2")]
        APP2 = 0xe2,
        [Description("Reserved for application segments 3")]
        APP3 = 0xe3,
        [Description("Reserved for application segments 4")]
        APP4 = 0xe4,
        [Description("Reserved for application segments 5")]
        APP5 = 0xe5,
        [Description("Reserved for application segments 6")]
        APP6 = 0xe6,
        [Description("Reserved for application segments 7")]
        APP7 = 0xe7,
        [Description("Reserved for application segments 8")]
        APP8 = 0xe8,
        [Description("Reserved for application segments 9")]
        APP9 = 0xe9,
        [Description("Reserved for application segments 10")]
        APP10 = 0xea,
        [Description("Reserved for application segments 11")]
        APP11 = 0xeb,
        [Description("Reserved for application segments 12")]
        APP12 = 0xec,
        [Description("Reserved for application segments 13")]
        APP13 = 0xed,
        [Description("Reserved for application segments 14")]
        APP14 = 0xee,
        [Description("Reserved for application segments 15")]
        APP15 = 0xef,
        [Description("Reserved for JPEG extensions 9")]
        JPG9 = 0xf9,
        [Description("Reserved for JPEG extensions 10")]
        JPG10 = 0xfa,
        [Description("Reserved for JPEG extensions 11")]
        JPG11 = 0xfb,
        [Description("Reserved for JPEG extensions 12")]
        JPG12 = 0xfc,
        [Description("Reserved for JPEG extensions 13")]
        JPG13 = 0xfd,
        /// <summary>
        /// COM is 0xFE, the highest value in the enum.
        /// </summary>
        [Description("Comment")]
        COM = 0xfe,

        /// <summary>
        /// These codes take 0xF0 to 0xF6, so they sit after COM in the source but are lower in
        /// value.
        /// </summary>
        [Description("JPEG Version 1 extension Version")]
        VER = 0xf0,
        [Description("JPEG Version 1 extension Define tiled image")]
        DTI = 0xf1,
        [Description("JPEG Version 1 extension Define tile")]
        DTT = 0xf2,
        [Description("JPEG Version 1 extension Selectively refined frame")]
        SRF = 0xf3,
        [Description("JPEG Version 1 extension Selectively refined scan")]
        SRS = 0xf4,
        [Description("JPEG Version 1 extension Define component registration")]
        DCR = 0xf5,
        [Description("JPEG Version 1 extension Define quantizer scale selection")]
        DQS = 0xf6,

        /// <summary>
        /// With SOF55 and LSE at 0xF7 and 0xF8, every code from 0xC0 to 0xFE has a member.
        /// </summary>
        [Description("JPEG-LS Start of Frame")]
        SOF55 = 0xf7,
        [Description("JPEG-LS preset parameters")]
        LSE = 0xf8,
    }
}
