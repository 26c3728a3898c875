/*
 * Names the box types of the JP2 and JPX file formats, each tagged with a description. A box
 * header carries a four-byte type after its length, and each member holds that type as a 32-bit
 * integer, so a type read in big-endian order can be compared or cast directly. Unlike
 * JpegMarkerCode, this enum is based on int, and every value fits because none sets the top bit.
 */
using System;
using System.ComponentModel;

namespace RalsaLin.Drawing.Imaging.Jpeg2000
{
    internal enum Jpeg2000BoxType
    {
        /// <summary>
        /// jP is the first box of a JP2 file, and the standard fixes its contents.
        /// </summary>
        [Description("JPEG 2000 Signature box (required)")]
        jP = 0x6a502020,
        [Description("File Type box (required)")]
        ftyp = 0x66747970,

        /// <summary>
        /// jp2h is a superbox whose first child must be ihdr; the header boxes it contains follow
        /// it in the source.
        /// </summary>
        [Description("JP2 Header box (required superbox)")]
        jp2h = 0x6a703268,
        [Description("Image Header box (required)")]
        ihdr = 0x69686472,
        [Description("Bits Per Component box")]
        bpcc = 0x62706363,
        [Description("Colour Specification box (required)")]
        colr = 0x636f6c72,
        [Description("Palette box")]
        pclr = 0x70636c72,
        [Description("Component Mapping box")]
        cmap = 0x636d6170,
        [Description("Channel Definition box")]
        cdef = 0x63646566,
        /// <summary>
        /// res is a superbox that holds resc, resd or both.
        /// </summary>
        [Description("Resolution box (superbox)")]
        res = 0x72657320,
        [Description("Capture Resolution box")]
        resc = 0x72657363,
        [Description("Default Display Resolution box")]
        resd = 0x72657364,

        /// <summary>
        /// jp2c holds the codestream whose markers JpegMarkerCode names.
        /// </summary>
        [Description("Contiguous Codestream box (required)")]
        jp2c = 0x6a703263,

        [Description("Intellectual Property box")]
        jp2i = 0x6a703269,
        [Description("XML box")]
        xml = 0x786d6c20,
        /// <summary>
        /// A uuid box carries a 16-byte UUID before its vendor data, and the ulst and url boxes
        /// inside a uinf box describe where such data is defined.
        /// </summary>
        [Description("UUID box")]
        uuid = 0x75756964,
        [Description("UUID Info box (superbox)")]
        uinf = 0x75696e66,

        [Description("UUID List box")]
        ulst = 0x756c7374,
        [Description("URL box")]
        url = 0x75726c20,

        [Description("JPX Reader Requirements box (required)")]
        rreq = 0x72726571,

        [Description("JPX Codestream Header box (superbox)")]
        jpch = 0x6a706368,

        [Description("JPX Compositing Layer Header box (superbox)")]
        jplh = 0x6a706c68,
        [Description("JPX Colour Group box (superbox)")]
        cgrp = 0x63677270,
        [Description("JPX Opacity box")]
        opct = 0x6f706374,
        [Description("JPX Codestream Registration box")]
        creg = 0x63726567,

        [Description("JPX Data Reference box")]
        dtbl = 0x6474626c,
        [Description("JPX Fragment Table box")]
        ftbl = 0x6674626c,
        [Description("JPX Fragment List box")]
        flst = 0x666c7374,
        [Description("JPX Cross-Reference box")]
        cref = 0x63726566,
        /// <summary>
        /// mdat, together with dtbl and ftbl, lets JPX codestream data live in fragments referenced
        /// by offset rather than in a single jp2c box.
        /// </summary>
        [Description("JPX Media Data box")]
        mdat = 0x6d646174,

        [Description("JPX Composition box (superbox)")]
        comp = 0x636f6d70,
        [Description("JPX Composition Options box")]
        copt = 0x636f7074,
        [Description("JPX Instruction Set box")]
        inst = 0x696e7374,

        [Description("JPX Association box (superbox)")]
        asoc = 0x61736f63,
        [Description("JPX Number List box")]
        nlst = 0x6e6c7374,
        [Description("JPX Label box")]
        lbl = 0x6c626c20,
        [Description("JPX Binary Filter box")]
        bfil = 0x6266696c,

        [Description("JPX Desired Reproductions box (superbox)")]
        drep = 0x64726570,
        [Description("JPX Graphics Technology Standard Output box")]
        gtso = 0x6774736f,
        [Description("JPX ROI Description box")]
        roid = 0x726f6964,
        [Description("JPX Digital Signature box")]
        chck = 0x6368636b,
        [Description("JPX MPEG-7 Binary box")]
        mp7b = 0x6d703762,
        /// <summary>
        /// A free box holds padding whose contents a reader ignores.
        /// </summary>
        [Description("JPX Free box")]
        free = 0x66726565,
        [Description("JPX Pixel Format box")]
        pxfm = 0x7078666d,

        [Description("JPX Compositing Layer Extensions box")]
        jclx = 0x6a636c78,
        [Description("JPX Compositing Layer Extensions Info box")]
        jlxi = 0x6a6c7869,

        [Description("JPX Multiple Codestream box")]
        j2cx = 0x6a326378,
        [Description("JPX Multiple Codestream Info box")]
        j2ci = 0x6a326369,
        [Description("JPX Grouping box")]
        grp = 0x67727020,
        [Description("JPX Decomposed XML box")]
        dxml = 0x786d6c64,
        [Description("JPX XML Header box")]
        hxml = 0x786d6c68,
    }
}
