using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Formatting
{
    internal interface ITextEmbeddedObject
    {
        LineBreakCondition BreakBefore { get; }
        LineBreakCondition BreakAfter { get; }
        bool HasFixedSize { get; }
        Size Format(double remainingParagraphWidth, out double baseline);
        Rect ComputeBoundingBox(bool rightToLeft);
    }

    internal interface ITextLine
    {
        TextLine Line { get; }
        TextParagraph Paragraph { get; }
        GlyphRun GetGlyphRun(int index);
        TextLineEmbeddedObject GetEmbeddedObject(int index);
    }

    internal enum TypographyFeatureTag : uint
    {
        Unspecified = 0,
        afrc = 0x61667263,
        c2pc = 0x63327063,
        c2sc = 0x63327363,
        calt = 0x63616C74,
        @case = 0x63617365,
        clig = 0x636C6967,
        cpsp = 0x63707370,
        cswh = 0x63737768,
        dlig = 0x646C6967,
        expt = 0x65787074,
        frac = 0x66726163,
        fwid = 0x66776964,
        halt = 0x68616C74,
        hist = 0x68697374,
        hlig = 0x686C6967,
        hojo = 0x686F6A6F,
        hwid = 0x68776964,
        jp04 = 0x6A703034,
        jp78 = 0x6A703738,
        jp83 = 0x6A703833,
        jp90 = 0x6A703930,
        kern = 0x6B65726E,
        liga = 0x6C696761,
        lnum = 0x6C6E756D,
        mgrk = 0x6D67726B,
        nalt = 0x6E616C74,
        nlck = 0x6E6C636B,
        onum = 0x6F6E756D,
        ordn = 0x6F72646E,
        palt = 0x70616C74,
        pcap = 0x70636170,
        pnum = 0x706E756D,
        pwid = 0x70776964,
        qwid = 0x71776964,
        ruby = 0x72756279,
        salt = 0x73616C74,
        sinf = 0x73696E66,
        smcp = 0x736D6370,
        smpl = 0x736D706C,
        ss01 = 0x73733031,
        ss02 = 0x73733032,
        ss03 = 0x73733033,
        ss04 = 0x73733034,
        ss05 = 0x73733035,
        ss06 = 0x73733036,
        ss07 = 0x73733037,
        ss08 = 0x73733038,
        ss09 = 0x73733039,
        ss10 = 0x73733130,
        ss11 = 0x73733131,
        ss12 = 0x73733132,
        ss13 = 0x73733133,
        ss14 = 0x73733134,
        ss15 = 0x73733135,
        ss16 = 0x73733136,
        ss17 = 0x73733137,
        ss18 = 0x73733138,
        ss19 = 0x73733139,
        ss20 = 0x73733230,
        subs = 0x73756273,
        sups = 0x73757073,
        swsh = 0x73777368,
        titl = 0x7469746C,
        tnam = 0x746E616D,
        tnum = 0x746E756D,
        trad = 0x74726164,
        twid = 0x74776964,
        unic = 0x756E6963,
        zero = 0x7A65726F,
    }

    /// <summary>The measures of a line being built: counts, lengths in characters, sizes.</summary>
    internal struct TextLineMetrics
    {
        public int ElementCount;
        public int GlyphRunCount;
        public int EmbeddedObjectCount;
        public int Length;
        public int NewlineLength;
        public int TrailingWhitespaceLength;
        public double Width;
        public double TrailingWhitespaceWidth;
        public double Height;
        public double Baseline;
        public double TextHeight;
        public double TextBaseline;
    }
}
