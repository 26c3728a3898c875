/*
 * Names the one-byte marker codes of JPEG, JPEG 2000 codestreams and JPEG-LS in a single
 * byte-backed enum, so a code byte read from a stream converts to a member with a plain cast. In
 * these formats a marker is written as 0xFF followed by its code byte. Each member carries a
 * System.ComponentModel Description text that reflection can read for display. A byte with no
 * member, such as 0x02, still casts without error but gives an unnamed value that Enum.IsDefined
 * rejects. Code 0x00 is not a marker: after 0xFF inside entropy-coded data it stands for a stuffed
 * literal 0xFF byte.
 */
namespace RalsaLin.Office.Drawing.Imaging.Jpeg
{
    using System;
    using System.Collections.Immutable;
    using RalsaLin.Office.Drawing.Imaging.Icc;
    using RalsaLin.Office.OpenXml.Xml;

    /// <summary>
    /// Defines markers with markup code tags, enabling the identification of encoded data.
    /// </summary>
    internal enum JpegMarkerCode : byte
    {
        /// <summary>
        /// An entropy coded bitstring.
        /// </summary>
        [System.ComponentModel.Description("Entropy-coded data segment")]
        EntropyCodedDataSegment = 0x00,
        /// <summary>
        /// The JPEG 2000 codes use the same 0xFF prefix. A codestream begins with SOC, which has no
        /// length field, and its first marker segment must be SIZ.
        /// </summary>
        [System.ComponentModel.Description("JPEG 2000 Start of codestream")]
        SOC = 0x4f,
        [System.ComponentModel.Description("JPEG 2000 Start of tile-part")]
        SOT = 0x90,
        [System.ComponentModel.Description("JPEG 2000 Start of data")]
        SOD = 0x93,
        [System.ComponentModel.Description("JPEG 2000 Image and tile size")]
        SIZ = 0x51,
        [System.ComponentModel.Description("JPEG 2000 Coding style default")]
        COD = 0x52,
        [System.ComponentModel.Description("JPEG 2000 Coding style component")]
        COC = 0x53,
        [System.ComponentModel.Description("JPEG 2000 Quantization default")]
        QCD = 0x5c,
        [System.ComponentModel.Description("JPEG 2000 Quantization component")]
        QCC = 0x5d,
        [System.ComponentModel.Description("JPEG 2000 Region-of-interest")]
        RGN = 0x5e,
        [System.ComponentModel.Description("JPEG 2000 Progression order change")]
        POC = 0x5f,
        [System.ComponentModel.Description("JPEG 2000 Packed packet headers, tile-part header")]
        TLM = 0x55,
        [System.ComponentModel.Description("JPEG 2000 Tile-part lengths")]
        PLM = 0x57,
        [System.ComponentModel.Description("JPEG 2000 Packet length, main header")]
        PLT = 0x58,
        [System.ComponentModel.Description("JPEG 2000 Packet length, tile-part header")]
        PPM = 0x60,
        [System.ComponentModel.Description("JPEG 2000 Packed packet headers, main header")]
        PPT = 0x61,
        [System.ComponentModel.Description("JPEG 2000 Component registration")]
        CRG = 0x63,
        /// <summary>
        /// This member carries a suffix because COM already names the JPEG comment code 0xfe
        /// further down, and enum member names must be unique.
        /// </summary>
        [System.ComponentModel.Description("JPEG 2000 Comment")]
        COM_JPEG2000 = 0x64,
        [System.ComponentModel.Description("JPEG 2000 Start of packet")]
        SOP = 0x91,
        /// <summary>
        /// EPH, like SOC and SOD, is a bare marker with no length field, so a reader must not read
        /// a segment length after it.
        /// </summary>
        [System.ComponentModel.Description("JPEG 2000 End of packet header")]
        EPH = 0x92,
        [System.ComponentModel.Description("JPEG 2000 extension Quantization default, precinct")]
        QPD = 0x5a,
        [System.ComponentModel.Description("JPEG 2000 extension Quantization component, precinct")]
        QPC = 0x5b,
        [System.ComponentModel.Description("JPEG 2000 extension Variable DC offset")]
        DCO = 0x70,
        [System.ComponentModel.Description("Visual masking")]
        VMS = 0x71,
        [System.ComponentModel.Description("JPEG 2000 extension Downsampling factor style")]
        DFS = 0x72,
        [System.ComponentModel.Description("JPEG 2000 extension Arbitrary decomposition style")]
        ADS = 0x73,
        [System.ComponentModel.Description("JPEG 2000 extension Multiple component transformation definition")]
        MCT = 0x74,
        [System.ComponentModel.Description("JPEG 2000 extension Multiple component collection")]
        MCC = 0x75,
        [System.ComponentModel.Description("JPEG 2000 extension Non-linearity point transformation")]
        NLT = 0x76,
        [System.ComponentModel.Description("JPEG 2000 extension Multiple component transformation ordering")]
        MCO = 0x77,
        [System.ComponentModel.Description("JPEG 2000 extension Component bit depth")]
        CBD = 0x78,
        [System.ComponentModel.Description("JPEG 2000 extension Arbitrary transformation kernels")]
        ATK = 0x79,
        [System.ComponentModel.Description("JPEG 2000 extension Precinct length, tile-part header")]
        RLT = 0x94,
        /// <summary>
        /// TEM has no length field and no payload.
        /// </summary>
        [System.ComponentModel.Description("For temporary private use in arithmetic coding")]
        TEM = 0x01,
        /// <summary>
        /// The start-of-frame codes fill 0xc0 to 0xcf except for three values: 0xc4 is DHT, 0xc8 is
        /// JPG and 0xcc is DAC. A range test for frame starts needs those exclusions. For example,
        /// 0xc2 is the progressive Huffman SOF2, while 0xc4 must be read as a table definition.
        /// </summary>
        [System.ComponentModel.Description("Baseline DCT")]
        SOF0 = 0xc0,
        [System.ComponentModel.Description("Extended sequential DCT, Huffman coding")]
        SOF1 = 0xc1,
        [System.ComponentModel.Description("Progressive DCT, Huffman coding")]
        SOF2 = 0xc2,
        [System.ComponentModel.Description("Lossless (sequential), Huffman coding")]
        SOF3 = 0xc3,
        [System.ComponentModel.Description("Define Huffman table(s)")]
        DHT = 0xc4,
        [System.ComponentModel.Description("Differential sequential DCT, Huffman coding")]
        SOF5 = 0xc5,
        [System.ComponentModel.Description("Differential progressive DCT, Huffman coding")]
        SOF6 = 0xc6,
        [System.ComponentModel.Description("Differential lossless (sequential), Huffman coding")]
        SOF7 = 0xc7,
        [System.ComponentModel.Description("Reserved for JPEG extensions")]
        JPG = 0xc8,
        [System.ComponentModel.Description("Extended sequential DCT, arithmetic coding")]
        SOF9 = 0xc9,
        [System.ComponentModel.Description("Progressive DCT, arithmetic coding")]
        SOF10 = 0xca,
        [System.ComponentModel.Description("Lossless (sequential), arithmetic coding")]
        SOF11 = 0xcb,
        [System.ComponentModel.Description("Define arithmetic coding conditioning(s)")]
        DAC = 0xcc,
        [System.ComponentModel.Description("Differential sequential DCT, arithmetic coding")]
        SOF13 = 0xcd,
        [System.ComponentModel.Description("Differential progressive DCT, arithmetic coding")]
        SOF14 = 0xce,
        [System.ComponentModel.Description("Differential lossless (sequential), arithmetic coding")]
        SOF15 = 0xcf,
        /// <summary>
        /// RST0 to RST7 run from 0xd0 to 0xd7, so the restart count modulo 8 is the code minus
        /// 0xd0. For example, 0xd5 - 0xd0 = 5 for RST5, and the restart after RST7 wraps back to
        /// RST0. These markers have no length field and appear inside entropy-coded data, so a scan
        /// reader must pass over them rather than stop.
        /// </summary>
        [System.ComponentModel.Description("Restart with modulo 8 count \"0\"")]
        RST0 = 0xd0,
        [System.ComponentModel.Description("Restart with modulo 8 count \"1\"")]
        RST1 = 0xd1,
        [System.ComponentModel.Description("Restart with modulo 8 count \"2\"")]
        RST2 = 0xd2,
        [System.ComponentModel.Description("Restart with modulo 8 count \"3\"")]
        RST3 = 0xd3,
        [System.ComponentModel.Description("Restart with modulo 8 count \"4\"")]
        RST4 = 0xd4,
        [System.ComponentModel.Description("Restart with modulo 8 count \"5\"")]
        RST5 = 0xd5,
        [System.ComponentModel.Description("Restart with modulo 8 count \"6\"")]
        RST6 = 0xd6,
        [System.ComponentModel.Description("Restart with modulo 8 count \"7\"")]
        RST7 = 0xd7,
        /// <summary>
        /// SOI is the first marker of a JPEG stream and carries no length field.
        /// </summary>
        [System.ComponentModel.Description("Start of image")]
        SOI = 0xd8,
        /// <summary>
        /// 0xd9 is also the JPEG 2000 end-of-codestream code. There is no second member for it, so
        /// a JPEG 2000 reader sees it as EOI. It has no length field.
        /// </summary>
        [System.ComponentModel.Description("End of image")]
        EOI = 0xd9,
        /// <summary>
        /// The SOS segment is followed by entropy-coded bytes with no length prefix. They end at
        /// the next 0xFF that is followed by neither 0x00 nor an RST code.
        /// </summary>
        [System.ComponentModel.Description("Start of scan")]
        SOS = 0xda,
        [System.ComponentModel.Description("Define quantization table(s)")]
        DQT = 0xdb,
        [System.ComponentModel.Description("Define number of lines")]
        DNL = 0xdc,
        [System.ComponentModel.Description("Define restart interval")]
        DRI = 0xdd,
        [System.ComponentModel.Description("Define hierarchical progression")]
        DHP = 0xde,
        [System.ComponentModel.Description("Expand reference component(s)")]
        EXP = 0xdf,
        /// <summary>
        /// APP0 to APP15 run from 0xe0 to 0xef, so the application segment number is the code minus
        /// 0xe0. For example, 0xee - 0xe0 = 14 for APP14. Each has a two-byte length followed by a
        /// payload whose meaning depends on its leading identifier.
        /// </summary>
        [System.ComponentModel.Description("Reserved for application segments 0")]
        APP0 = 0xe0,
        [System.ComponentModel.Description("Reserved for application segments 1")]
        APP1 = 0xe1,
        [System.ComponentModel.Description("Reserved for application segments 2")]
        APP2 = 0xe2,
        [System.ComponentModel.Description("Reserved for application segments 3")]
        APP3 = 0xe3,
        [System.ComponentModel.Description("Reserved for application segments 4")]
        APP4 = 0xe4,
        [System.ComponentModel.Description("Reserved for application segments 5")]
        APP5 = 0xe5,
        [System.ComponentModel.Description("Reserved for application segments 6")]
        APP6 = 0xe6,
        [System.ComponentModel.Description("Reserved for application segments 7")]
        APP7 = 0xe7,
        [System.ComponentModel.Description("Reserved for application segments 8")]
        APP8 = 0xe8,
        [System.ComponentModel.Description("Reserved for application segments 9")]
        APP9 = 0xe9,
        [System.ComponentModel.Description("Reserved for application segments 10")]
        APP10 = 0xea,
        [System.ComponentModel.Description("Reserved for application segments 11")]
        APP11 = 0xeb,
        [System.ComponentModel.Description("Reserved for application segments 12")]
        APP12 = 0xec,
        [System.ComponentModel.Description("Reserved for application segments 13")]
        APP13 = 0xed,
        [System.ComponentModel.Description("Reserved for application segments 14")]
        APP14 = 0xee,
        [System.ComponentModel.Description("Reserved for application segments 15")]
        APP15 = 0xef,
        /// <summary>
        /// In the reserved range 0xf0 to 0xfd, only 0xf9 to 0xfd keep JPGn names here. The codes
        /// 0xf0 to 0xf8 are named further down after their specific uses. Member order has no
        /// effect on the values.
        /// </summary>
        [System.ComponentModel.Description("Reserved for JPEG extensions 9")]
        JPG9 = 0xf9,
        [System.ComponentModel.Description("Reserved for JPEG extensions 10")]
        JPG10 = 0xfa,
        [System.ComponentModel.Description("Reserved for JPEG extensions 11")]
        JPG11 = 0xfb,
        [System.ComponentModel.Description("Reserved for JPEG extensions 12")]
        JPG12 = 0xfc,
        [System.ComponentModel.Description("Reserved for JPEG extensions 13")]
        JPG13 = 0xfd,
        /// <summary>
        /// COM holds free-form comment bytes. JPEG 2000 comments use COM_JPEG2000 at 0x64 instead.
        /// </summary>
        [System.ComponentModel.Description("Comment")]
        COM = 0xfe,
        [System.ComponentModel.Description("JPEG Version 1 extension Version")]
        VER = 0xf0,
        [System.ComponentModel.Description("JPEG Version 1 extension Define tiled image")]
        DTI = 0xf1,
        [System.ComponentModel.Description("JPEG Version 1 extension Define tile")]
        DTT = 0xf2,
        [System.ComponentModel.Description("JPEG Version 1 extension Selectively refined frame")]
        SRF = 0xf3,
        [System.ComponentModel.Description("JPEG Version 1 extension Selectively refined scan")]
        SRS = 0xf4,
        [System.ComponentModel.Description("JPEG Version 1 extension Define component registration")]
        DCR = 0xf5,
        [System.ComponentModel.Description("JPEG Version 1 extension Define quantizer scale selection")]
        DQS = 0xf6,
        /// <summary>
        /// SOF55 starts a JPEG-LS frame and lies outside 0xc0 to 0xcf, so a frame-start test
        /// limited to that range does not match it.
        /// </summary>
        [System.ComponentModel.Description("JPEG-LS Start of Frame")]
        SOF55 = 0xf7,
        /// <summary>
        /// LSE also belongs to JPEG-LS and, like SOF55, sits among the codes just above the
        /// comment-free JPEG version 1 extension names.
        /// </summary>
        [System.ComponentModel.Description("JPEG-LS preset parameters")]
        LSE = 0xf8
    };
}
