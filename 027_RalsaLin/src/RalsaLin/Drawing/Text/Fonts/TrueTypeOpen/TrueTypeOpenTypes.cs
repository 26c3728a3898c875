using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
    internal interface ITrueTypeOpenFontTableParent
    {
        TrueTypeOpenFont Font { get; }
        IEnumerable<TrueTypeOpenFont> Fonts { get; }
        ITrueTypeOpenFontTableParent Add(TrueTypeOpenFont font);
        ITrueTypeOpenFontTableParent Remove(TrueTypeOpenFont font);
    }

    internal enum KnownTableTag : uint
    {
        CBDT = 0x43424454,
        CFF = 0x43464620,
        EBDT = 0x45424454,
        OS2 = 0x4F532F32,
        bhed = 0x62686564,
        cmap = 0x636D6170,
        cvt = 0x63767420,
        fpgm = 0x6670676D,
        fvar = 0x66766172,
        glyf = 0x676C7966,
        head = 0x68656164,
        hhea = 0x68686561,
        hmtx = 0x686D7478,
        loca = 0x6C6F6361,
        maxp = 0x6D617870,
        name = 0x6E616D65,
        post = 0x706F7374,
        prep = 0x70726570,
        sbix = 0x73626978,
        vhea = 0x76686561,
        vmtx = 0x766D7478,
    }

    internal enum FontFileTag : uint
    {
        _0x00010000 = 0x00010000,
        OTTO = 0x4F54544F,
        @true = 0x74727565,
        ttcf = 0x74746366,
    }
}
