namespace RalsaLin.Office.Drawing.Imaging.Jpeg2000
{
    // Provides the types of boxes defined by the JPEG 2000's JP2, JPX, and JPM specification in big-endian format.
    // http://www.jpeg.org/public/isoiec15444-1annexi.pdf
    using System;
    using System.Collections.Generic;
    using System.Collections.Immutable;

    /// <summary>
    /// Defines boxes with a 4-character code tags, enabling the identification of encoded data in big-endian format.
    /// </summary>
    internal enum Jpeg2000BoxType : int
    {
        /// <summary>
        /// JPEG 2000 Signature box (required).
        /// </summary>
        [System.ComponentModel.Description("JPEG 2000 Signature box (required)")]
        jP = 0x6a502020, // 1783636000
        /// <summary>
        /// File Type box (required).
        /// </summary>
        [System.ComponentModel.Description("File Type box (required)")]
        ftyp = 0x66747970, // 1718909296
        /// <summary>
        /// JP2 Header box (required superbox).
        /// </summary>
        [System.ComponentModel.Description("JP2 Header box (required superbox)")]
        jp2h = 0x6a703268, // 1785737832
        /// <summary>
        /// Image Header box (required).
        /// </summary>
        [System.ComponentModel.Description("Image Header box (required)")]
        ihdr = 0x69686472, // 1768449138
        /// <summary>
        /// Bits Per Component box.
        /// </summary>
        [System.ComponentModel.Description("Bits Per Component box")]
        bpcc = 0x62706363, // 1651532643
        /// <summary>
        /// Colour Specification box (required).
        /// </summary>
        [System.ComponentModel.Description("Colour Specification box (required)")]
        colr = 0x636f6c72, // 1668246642
        /// <summary>
        /// Palette box.
        /// </summary>
        [System.ComponentModel.Description("Palette box")]
        pclr = 0x70636c72, // 1885564018
        /// <summary>
        /// Component Mapping box.
        /// </summary>
        [System.ComponentModel.Description("Component Mapping box")]
        cmap = 0x636d6170, // 1668112752
        /// <summary>
        /// Channel Definition box.
        /// </summary>
        [System.ComponentModel.Description("Channel Definition box")]
        cdef = 0x63646566, // 1667523942
        /// <summary>
        /// Resolution box (superbox).
        /// </summary>
        [System.ComponentModel.Description("Resolution box (superbox)")]
        res = 0x72657320, // 1919251232
        /// <summary>
        /// Capture Resolution box.
        /// </summary>
        [System.ComponentModel.Description("Capture Resolution box")]
        resc = 0x72657363, // 1919251299
        /// <summary>
        /// Default Display Resolution box.
        /// </summary>
        [System.ComponentModel.Description("Default Display Resolution box")]
        resd = 0x72657364, // 1919251300
        /// <summary>
        /// Contiguous Codestream box (required).
        /// </summary>
        [System.ComponentModel.Description("Contiguous Codestream box (required)")]
        jp2c = 0x6a703263, // 1785737827
        /// <summary>
        /// Intellectual Property box.
        /// </summary>
        [System.ComponentModel.Description("Intellectual Property box")]
        jp2i = 0x6a703269, // 1785737833
        /// <summary>
        /// XML box.
        /// </summary>
        [System.ComponentModel.Description("XML box")]
        xml = 0x786d6c20, // 2020437024
        /// <summary>
        /// UUID box.
        /// </summary>
        [System.ComponentModel.Description("UUID box")]
        uuid = 0x75756964, // 1970628964
        /// <summary>
        /// UUID Info box (superbox).
        /// </summary>
        [System.ComponentModel.Description("UUID Info box (superbox)")]
        uinf = 0x75696e66, // 1969843814

        /// <summary>
        /// UUID List box.
        /// </summary>
        [System.ComponentModel.Description("UUID List box")]
        ulst = 0x75637374, // 1969451892
        /// <summary>
        /// URL box.
        /// </summary>
        [System.ComponentModel.Description("URL box")]
        url = 0x75726c20, // 1970433056
        /// <summary>
        /// JPX Reader Requirements box (required).
        /// </summary>
        [System.ComponentModel.Description("JPX Reader Requirements box (required)")]
        rreq = 0x72726571, // 1920099697
        /// <summary>
        /// JPX Codestream Header box (superbox).
        /// </summary>
        [System.ComponentModel.Description("JPX Codestream Header box (superbox)")]
        jpch = 0x6a706368, // 1785750376
        /// <summary>
        /// JPX Compositing Layer Header box (superbox).
        /// </summary>
        [System.ComponentModel.Description("JPX Compositing Layer Header box (superbox)")]
        jplh = 0x6a706c68, // 1785752680
        /// <summary>
        /// JPX Colour Group box (superbox).
        /// </summary>
        [System.ComponentModel.Description("JPX Colour Group box (superbox)")]
        cgrp = 0x63677270, // 1667723888
        /// <summary>
        /// JPX Opacity box.
        /// </summary>
        [System.ComponentModel.Description("JPX Opacity box")]
        opct = 0x6f706374, // 1869636468
        /// <summary>
        /// JPX Codestream Registration box.
        /// </summary>
        [System.ComponentModel.Description("JPX Codestream Registration box")]
        creg = 0x63726567, // 1668441447
        /// <summary>
        /// JPX Data Reference box.
        /// </summary>
        [System.ComponentModel.Description("JPX Data Reference box")]
        dtbl = 0x6474626c, // 1685348972
        /// <summary>
        /// JPX Fragment Table box.
        /// </summary>
        [System.ComponentModel.Description("JPX Fragment Table box")]
        ftbl = 0x6674626c, // 1718903404
        /// <summary>
        /// JPX Fragment List box.
        /// </summary>
        [System.ComponentModel.Description("JPX Fragment List box")]
        flst = 0x666c7374, // 1718383476
        /// <summary>
        /// JPX Cross-Reference box.
        /// </summary>
        [System.ComponentModel.Description("JPX Cross-Reference box")]
        cref = 0x63726566, // 1668441446
        /// <summary>
        /// JPX Media Data box.
        /// </summary>
        [System.ComponentModel.Description("JPX Media Data box")]
        mdat = 0x6d646174, // 1835295092
        /// <summary>
        /// JPX Composition box (superbox).
        /// </summary>
        [System.ComponentModel.Description("JPX Composition box (superbox)")]
        comp = 0x636f6d70, // 1668246896
        /// <summary>
        /// JPX Composition Options box.
        /// </summary>
        [System.ComponentModel.Description("JPX Composition Options box")]
        copt = 0x636f7074, // 1668247668
        /// <summary>
        /// JPX Instruction Set box.
        /// </summary>
        [System.ComponentModel.Description("JPX Instruction Set box")]
        inst = 0x696e7374, // 1768846196
        /// <summary>
        /// JPX Association box (superbox).
        /// </summary>
        [System.ComponentModel.Description("JPX Association box (superbox)")]
        asoc = 0x61736f63, // 1634955107
        /// <summary>
        /// JPX Number List box.
        /// </summary>
        [System.ComponentModel.Description("JPX Number List box")]
        nlst = 0x6e6c7374, // 1852601204
        /// <summary>
        /// JPX Label box.
        /// </summary>
        [System.ComponentModel.Description("JPX Label box")]
        lbl = 0x6c626c20, // 1818389536
        /// <summary>
        /// JPX Binary Filter box.
        /// </summary>
        [System.ComponentModel.Description("JPX Binary Filter box")]
        bfil = 0x6266696c, // 1650878828
        /// <summary>
        /// JPX Desired Reproductions box (superbox).
        /// </summary>
        [System.ComponentModel.Description("JPX Desired Reproductions box (superbox)")]
        drep = 0x64726570, // 1685218672
        /// <summary>
        /// JPX Graphics Technology Standard Output box.
        /// </summary>
        [System.ComponentModel.Description("JPX Graphics Technology Standard Output box")]
        gtso = 0x6774736f, // 1735684975
        /// <summary>
        /// JPX ROI Description box.
        /// </summary>
        [System.ComponentModel.Description("JPX ROI Description box")]
        roid = 0x726f6964, // 1919904100
        /// <summary>
        /// JPX Digital Signature box.
        /// </summary>
        [System.ComponentModel.Description("JPX Digital Signature box")]
        chck = 0x6368636b, // 1667785579
        /// <summary>
        /// JPX MPEG-7 Binary box.
        /// </summary>
        [System.ComponentModel.Description("JPX MPEG-7 Binary box")]
        mp7b = 0x6d703762, // 1836070754
        /// <summary>
        /// JPX Free box.
        /// </summary>
        [System.ComponentModel.Description("JPX Free box")]
        free = 0x66726565, // 1718773093
        /// <summary>
        /// JPX Pixel Format box.
        /// </summary>
        [System.ComponentModel.Description("JPX Pixel Format box")]
        pxfm = 0x7078666d, // 1886938733
        /// <summary>
        /// JPX Compositing Layer Extensions box.
        /// </summary>
        [System.ComponentModel.Description("JPX Compositing Layer Extensions box")]
        jclx = 0x6a636c78, // 1784900728
        /// <summary>
        /// JPX Compositing Layer Extensions Info box.
        /// </summary>
        [System.ComponentModel.Description("JPX Compositing Layer Extensions Info box")]
        jlxi = 0x6a6c7869, // 1785493609
        /// <summary>
        /// JPX Multiple Codestream box.
        /// </summary>
        [System.ComponentModel.Description("JPX Multiple Codestream box")]
        j2cx = 0x6a326378, // 1781687160
        /// <summary>
        /// JPX Multiple Codestream Info box.
        /// </summary>
        [System.ComponentModel.Description("JPX Multiple Codestream Info box")]
        j2ci = 0x6a326369, // 1781687145
        /// <summary>
        /// JPX Grouping box.
        /// </summary>
        [System.ComponentModel.Description("JPX Grouping box")]
        grp = 0x67727020, // 1735553056
        /// <summary>
        /// JPX Decomposed XML box.
        /// </summary>
        [System.ComponentModel.Description("JPX Decomposed XML box")]
        dxml = 0x786d6c64, // 2020437092
        /// <summary>
        /// JPX XML Header box.
        /// </summary>
        [System.ComponentModel.Description("JPX XML Header box")]
        hxml = 0x786d6c68 // 2020437096
    }
}
