/*
 * Turns an RTF character stream into tokens on demand. Each ReadToken call peeks one character and
 * returns a group start for '{', a group end for '}', a control symbol or control word after a
 * backslash, a run of plain text, or an end token once input is exhausted. Control words are
 * classified by an exact, case-sensitive lookup in the static controlWordTypes table, and any word
 * not found is returned as PreservedInline. Keys in that table must stay unique, because a
 * repeated key makes the collection initializer throw when the type is first used. Spaces skipped
 * before a token, and the single space that ends a control word, are gathered in spaceCharBuilder,
 * which only ResetSpaceCharacters empties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

namespace RalsaLin.Office.Document.Rtf
{
    /// <summary>
    /// The Rtf Reader
    /// </summary>
    internal sealed class RtfReader : IDisposable
    {
        /// <summary>
        /// Types of the control words
        /// </summary>
        private static readonly Dictionary<string, RtfControlWordTypes> controlWordTypes = new Dictionary<string, RtfControlWordTypes>() {
            { "rtf", RtfControlWordTypes.HeaderInformation },
            { "pagebb", RtfControlWordTypes.HeaderInformation },
            { "fromtext", RtfControlWordTypes.HeaderInformation },
            { "sctext", RtfControlWordTypes.HeaderInformation },
            { "buptim", RtfControlWordTypes.HeaderInformation },
            { "info", RtfControlWordTypes.HeaderInformation },
            
            { "fonttbl", RtfControlWordTypes.FontTable },
            { "f", RtfControlWordTypes.FontTable },
            { "fcharset", RtfControlWordTypes.FontTable },
            { "fprq", RtfControlWordTypes.FontTable },
            { "fadult", RtfControlWordTypes.FontTable },
            { "froman", RtfControlWordTypes.FontTable },
            { "fswiss", RtfControlWordTypes.FontTable },
            { "fmodern", RtfControlWordTypes.FontTable },
            { "fscript", RtfControlWordTypes.FontTable },
            { "fdecor", RtfControlWordTypes.FontTable },
            { "ftech", RtfControlWordTypes.FontTable },
            
            { "colortbl", RtfControlWordTypes.ColorTable },
            { "red", RtfControlWordTypes.ColorTable },
            { "green", RtfControlWordTypes.ColorTable },
            { "blue", RtfControlWordTypes.ColorTable },

            { "stylesheet", RtfControlWordTypes.StyleSheet },
            { "s", RtfControlWordTypes.StyleSheet },
            { "cs", RtfControlWordTypes.StyleSheet },
            { "ds", RtfControlWordTypes.StyleSheet },
            { "ts", RtfControlWordTypes.StyleSheet },
            { "sbasedon", RtfControlWordTypes.StyleSheet },
            
            { "listtable", RtfControlWordTypes.ListTable },
            { "list", RtfControlWordTypes.ListTable },
            { "listhybrid", RtfControlWordTypes.ListTable },
            { "listtemplateid", RtfControlWordTypes.ListTable },
            { "listid", RtfControlWordTypes.ListTable },
            { "listname", RtfControlWordTypes.ListTable },
            { "jclisttab", RtfControlWordTypes.ListTable },
            { "listsimple", RtfControlWordTypes.ListTable },
            { "liststyleid", RtfControlWordTypes.ListTable },
            { "listrestarthdn", RtfControlWordTypes.ListTable },
            { "listlevel", RtfControlWordTypes.ListTable },
            { "leveltext", RtfControlWordTypes.ListTable },
            { "levelnumbers", RtfControlWordTypes.ListTable },
            { "levelstartat", RtfControlWordTypes.ListTable },
            { "leveljc", RtfControlWordTypes.ListTable },
            { "levelfollow", RtfControlWordTypes.ListTable },
            { "leveltemplateid", RtfControlWordTypes.ListTable },
            { "leveloldindent", RtfControlWordTypes.ListTable },

            { "listoverridetable", RtfControlWordTypes.ListOverrideTable },
            { "listoverride", RtfControlWordTypes.ListOverrideTable },
            { "listoverridestartat", RtfControlWordTypes.ListOverrideTable },
            { "ls", RtfControlWordTypes.ListOverrideTable },
            
            { "stshfbi", RtfControlWordTypes.DocumentFormat },
            { "stshfdbch", RtfControlWordTypes.DocumentFormat },
            { "stshfloch", RtfControlWordTypes.DocumentFormat },
            { "stshfhich", RtfControlWordTypes.DocumentFormat },
            { "lsdlocked", RtfControlWordTypes.DocumentFormat },
            { "deftab", RtfControlWordTypes.DocumentFormat },
            { "defformat", RtfControlWordTypes.DocumentFormat },
            { "deflang", RtfControlWordTypes.DocumentFormat },
            { "deflangfe", RtfControlWordTypes.DocumentFormat },
            { "noultrlspc", RtfControlWordTypes.DocumentFormat },
            { "landscape", RtfControlWordTypes.DocumentFormat },
            { "endnotes", RtfControlWordTypes.DocumentFormat },
            { "paperw", RtfControlWordTypes.DocumentFormat },
            { "paperh", RtfControlWordTypes.DocumentFormat },
            { "viewkind", RtfControlWordTypes.DocumentFormat },
            { "vieww", RtfControlWordTypes.DocumentFormat },
            { "viewh", RtfControlWordTypes.DocumentFormat },
            { "viewbksp", RtfControlWordTypes.DocumentFormat },
            { "margl", RtfControlWordTypes.DocumentFormat },
            { "margr", RtfControlWordTypes.DocumentFormat },
            { "margt", RtfControlWordTypes.DocumentFormat },
            { "margb", RtfControlWordTypes.DocumentFormat },
            { "margmirror", RtfControlWordTypes.DocumentFormat },
            { "ftnsep", RtfControlWordTypes.DocumentFormat },
            { "fet", RtfControlWordTypes.DocumentFormat },
            { "endnote", RtfControlWordTypes.DocumentFormat },
            { "ftnalt", RtfControlWordTypes.DocumentFormat },
            { "footery", RtfControlWordTypes.DocumentFormat },
            { "headerl", RtfControlWordTypes.DocumentFormat },
            { "headery", RtfControlWordTypes.DocumentFormat },
            { "widowctrl", RtfControlWordTypes.DocumentFormat },
            { "ftnbj", RtfControlWordTypes.DocumentFormat },
            { "hyphcaps", RtfControlWordTypes.DocumentFormat },
            { "lineppage", RtfControlWordTypes.DocumentFormat },
            { "linestart", RtfControlWordTypes.DocumentFormat },
            { "linestarts", RtfControlWordTypes.DocumentFormat },
            { "linemod", RtfControlWordTypes.DocumentFormat },
            { "linex", RtfControlWordTypes.DocumentFormat },
            { "lytcalctblwd", RtfControlWordTypes.DocumentFormat },
            { "lytexcttp", RtfControlWordTypes.DocumentFormat },
            
            { "sect", RtfControlWordTypes.SectionFormat },
            { "sectd", RtfControlWordTypes.SectionFormat },
            { "ltrsect", RtfControlWordTypes.SectionFormat },
            { "rtlsect", RtfControlWordTypes.SectionFormat },
            { "sbknone", RtfControlWordTypes.SectionFormat },
            { "sbkcol", RtfControlWordTypes.SectionFormat },
            { "sbkeven", RtfControlWordTypes.SectionFormat },
            { "sbkodd", RtfControlWordTypes.SectionFormat },
            { "sbkpage", RtfControlWordTypes.SectionFormat },
            { "chhpg", RtfControlWordTypes.SectionFormat },
            { "chftnsep", RtfControlWordTypes.SectionFormat },
            { "chftnsepc", RtfControlWordTypes.SectionFormat },
            { "cols", RtfControlWordTypes.SectionFormat },
            { "colsr", RtfControlWordTypes.SectionFormat },
            { "colsx", RtfControlWordTypes.SectionFormat },
            { "colno", RtfControlWordTypes.SectionFormat },
            { "endnhere", RtfControlWordTypes.SectionFormat },
            { "pgwsxn", RtfControlWordTypes.SectionFormat },
            { "pghsxn", RtfControlWordTypes.SectionFormat },
            { "pgnstarts", RtfControlWordTypes.SectionFormat },
            { "pgnx", RtfControlWordTypes.SectionFormat },
            { "pgny", RtfControlWordTypes.SectionFormat },
            { "facpgsxn", RtfControlWordTypes.SectionFormat },
            { "facpg", RtfControlWordTypes.SectionFormat },
            { "pgnhn", RtfControlWordTypes.SectionFormat },
            { "pgnhnsh", RtfControlWordTypes.SectionFormat },
            { "pgnhnsp", RtfControlWordTypes.SectionFormat },
            { "pgncont", RtfControlWordTypes.SectionFormat },
            { "pgndec", RtfControlWordTypes.SectionFormat },
            { "pgndecd", RtfControlWordTypes.SectionFormat },
            { "pgnucrm", RtfControlWordTypes.SectionFormat },
            { "pgnlcrm", RtfControlWordTypes.SectionFormat },
            { "pgnucltr", RtfControlWordTypes.SectionFormat },
            { "pgnlcltr", RtfControlWordTypes.SectionFormat },
            
            { "titlepg", RtfControlWordTypes.HeadersAndFooters },
            { "header", RtfControlWordTypes.HeadersAndFooters },
            { "headerr", RtfControlWordTypes.HeadersAndFooters },
            { "headerf", RtfControlWordTypes.HeadersAndFooters },
            { "footer", RtfControlWordTypes.HeadersAndFooters },
            { "footerl", RtfControlWordTypes.HeadersAndFooters },
            { "footerr", RtfControlWordTypes.HeadersAndFooters },
            { "footerf", RtfControlWordTypes.HeadersAndFooters },

            { "pard", RtfControlWordTypes.ParagraphTextFormat },
            { "plain", RtfControlWordTypes.ParagraphTextFormat },
            { "htmlrtf", RtfControlWordTypes.ParagraphTextFormat },
            { "htmltag", RtfControlWordTypes.ParagraphTextFormat },
            { "break", RtfControlWordTypes.ParagraphTextFormat },
            { "page", RtfControlWordTypes.ParagraphTextFormat },
            { "column", RtfControlWordTypes.ParagraphTextFormat },
            { "line", RtfControlWordTypes.ParagraphTextFormat },
            { "hyphpar", RtfControlWordTypes.ParagraphTextFormat },
            { "keep", RtfControlWordTypes.ParagraphTextFormat },
            { "keepn", RtfControlWordTypes.ParagraphTextFormat },
            { "level", RtfControlWordTypes.ParagraphTextFormat },
            { "outlinelevel", RtfControlWordTypes.ParagraphTextFormat },
            { "nocwrap", RtfControlWordTypes.ParagraphTextFormat },
            { "nowwrap", RtfControlWordTypes.ParagraphTextFormat },
            { "nooverflow", RtfControlWordTypes.ParagraphTextFormat },
            { "widctlpar", RtfControlWordTypes.ParagraphTextFormat },
            { "absnoovrlp", RtfControlWordTypes.ParagraphTextFormat },
            { "collapsed", RtfControlWordTypes.ParagraphTextFormat },
            { "ignoremixedcontent", RtfControlWordTypes.ParagraphTextFormat },
            { "charscalex", RtfControlWordTypes.ParagraphTextFormat },
            { "expnd", RtfControlWordTypes.ParagraphTextFormat },
            { "expndtw", RtfControlWordTypes.ParagraphTextFormat },
            { "kerning", RtfControlWordTypes.ParagraphTextFormat },
            { "nosnaplinegrid", RtfControlWordTypes.ParagraphTextFormat },
            { "nosectexpand", RtfControlWordTypes.ParagraphTextFormat },
            { "par", RtfControlWordTypes.ParagraphTextFormat },
            { "qc", RtfControlWordTypes.ParagraphTextFormat },
            { "qd", RtfControlWordTypes.ParagraphTextFormat },
            { "ql", RtfControlWordTypes.ParagraphTextFormat },
            { "qr", RtfControlWordTypes.ParagraphTextFormat },
            { "qj", RtfControlWordTypes.ParagraphTextFormat },
            { "qk", RtfControlWordTypes.ParagraphTextFormat },
            { "faauto", RtfControlWordTypes.ParagraphTextFormat },
            { "faroman", RtfControlWordTypes.ParagraphTextFormat },
            { "favar", RtfControlWordTypes.ParagraphTextFormat },
            { "fascript", RtfControlWordTypes.ParagraphTextFormat },
            { "direct", RtfControlWordTypes.ParagraphTextFormat },
            { "rtlpar", RtfControlWordTypes.ParagraphTextFormat },
            { "ltrpar", RtfControlWordTypes.ParagraphTextFormat },
            { "aspalpha", RtfControlWordTypes.ParagraphTextFormat },
            { "aspnum", RtfControlWordTypes.ParagraphTextFormat },
            { "indmirror", RtfControlWordTypes.ParagraphTextFormat },
            { "noline", RtfControlWordTypes.ParagraphTextFormat },
            { "ruby", RtfControlWordTypes.ParagraphTextFormat },
            { "rubyonly", RtfControlWordTypes.ParagraphTextFormat },
            
            { "box", RtfControlWordTypes.ParagraphBorders },
            { "brdrcf", RtfControlWordTypes.ParagraphBorders },
            { "brdrth", RtfControlWordTypes.ParagraphBorders },
            { "brdrsh", RtfControlWordTypes.ParagraphBorders },
            { "brdrframe", RtfControlWordTypes.ParagraphBorders },
            { "brdrbtw", RtfControlWordTypes.ParagraphBorders },

            { "tqc", RtfControlWordTypes.ParagraphTabs },
            { "tqdec", RtfControlWordTypes.ParagraphTabs },
            { "tqr", RtfControlWordTypes.ParagraphTabs },
            { "tldot", RtfControlWordTypes.ParagraphTabs },
            { "tlhyph", RtfControlWordTypes.ParagraphTabs },
            { "tlul", RtfControlWordTypes.ParagraphTabs },
            { "tlth", RtfControlWordTypes.ParagraphTabs },
            { "tleq", RtfControlWordTypes.ParagraphTabs },

            { "brdrb", RtfControlWordTypes.Borders },
            { "brdrt", RtfControlWordTypes.Borders },
            { "brdrl", RtfControlWordTypes.Borders },
            { "brdrr", RtfControlWordTypes.Borders },
            { "brdrbar", RtfControlWordTypes.Borders },
            { "brdrbox", RtfControlWordTypes.Borders },
            { "brdrs", RtfControlWordTypes.Borders },
            { "brdrw", RtfControlWordTypes.Borders },
            { "brsp", RtfControlWordTypes.Borders },
            { "brdrart", RtfControlWordTypes.Borders },
            { "brdrnil", RtfControlWordTypes.Borders },
            { "brdrtriple", RtfControlWordTypes.Borders },
            { "brdrthtnsg", RtfControlWordTypes.Borders },
            { "brdrthtnmg", RtfControlWordTypes.Borders },
            { "brdrthtnlg", RtfControlWordTypes.Borders },
            { "brdrhairsg", RtfControlWordTypes.Borders },
            { "brdrnonesg", RtfControlWordTypes.Borders },
            
            { "ilvl", RtfControlWordTypes.ParagraphLists },
            { "listtext", RtfControlWordTypes.ParagraphLists },
            
            { "listoverridecount", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelpicture", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelnorestart", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelold", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelprev", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelprevspace", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelindent", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelspace", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelstyles", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levellegal", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelnfc", RtfControlWordTypes.ParagraphNumberingFormat },
            { "levelnfcn", RtfControlWordTypes.ParagraphNumberingFormat },
            { "chflpar", RtfControlWordTypes.ParagraphNumberingFormat },
            { "chftn", RtfControlWordTypes.ParagraphNumberingFormat },

            { "chftnseparator", RtfControlWordTypes.ParagraphNumberingFontFormat },
            { "afs", RtfControlWordTypes.ParagraphNumberingFontFormat },
            { "alang", RtfControlWordTypes.ParagraphNumberingFontFormat },
            { "loch", RtfControlWordTypes.ParagraphNumberingFontFormat },

            { "ulnone", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ulhwave", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "uld", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ulldash", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ultd", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ululd", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ulww", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ulth", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
            { "ulthd", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },

            { "cellx", RtfControlWordTypes.TableFormat },
            { "nesttableprops", RtfControlWordTypes.TableFormat },
            { "nonesttables", RtfControlWordTypes.TableFormat },
            { "nestcell", RtfControlWordTypes.TableFormat },
            { "nestrow", RtfControlWordTypes.TableFormat },
            { "nestcellx", RtfControlWordTypes.TableFormat },
            { "nestrowx", RtfControlWordTypes.TableFormat },
            { "irow", RtfControlWordTypes.TableFormat },
            { "irowband", RtfControlWordTypes.TableFormat },
            { "taprtl", RtfControlWordTypes.TableFormat },
            { "tcelld", RtfControlWordTypes.TableFormat },
            { "lastrow", RtfControlWordTypes.TableFormat },
            { "trowd", RtfControlWordTypes.TableFormat },
            { "autofit", RtfControlWordTypes.TableFormat },
            { "trpaddb", RtfControlWordTypes.TableFormat },
            { "trpaddl", RtfControlWordTypes.TableFormat },
            { "trpaddr", RtfControlWordTypes.TableFormat },
            { "trpaddt", RtfControlWordTypes.TableFormat },
            { "trpaddfb", RtfControlWordTypes.TableFormat },
            { "trpaddfl", RtfControlWordTypes.TableFormat },
            { "trpaddfr", RtfControlWordTypes.TableFormat },
            { "trpaddft", RtfControlWordTypes.TableFormat },
            { "tblind", RtfControlWordTypes.TableFormat },
            { "tblindtype", RtfControlWordTypes.TableFormat },
            { "trqc", RtfControlWordTypes.TableFormat },
            { "trql", RtfControlWordTypes.TableFormat },
            { "trqr", RtfControlWordTypes.TableFormat },
            { "trgaph", RtfControlWordTypes.TableFormat },
            { "trleft", RtfControlWordTypes.TableFormat },
            { "tdfrmtxtLeft", RtfControlWordTypes.TableFormat },
            { "tdfrmtxtRight", RtfControlWordTypes.TableFormat },
            { "tdfrmtxtTop", RtfControlWordTypes.TableFormat },
            { "tdfrmtxtBottom", RtfControlWordTypes.TableFormat },
            { "dfrmtxtX", RtfControlWordTypes.TableFormat },
            { "dxfrtext", RtfControlWordTypes.TableFormat },
            { "hl", RtfControlWordTypes.TableFormat },
            { "hplain", RtfControlWordTypes.TableFormat },
            { "hsv", RtfControlWordTypes.TableFormat },
            { "htmautsp", RtfControlWordTypes.TableFormat },
            
            { "tphpg", RtfControlWordTypes.TablePositioning },
            { "tphmrg", RtfControlWordTypes.TablePositioning },
            { "tphcol", RtfControlWordTypes.TablePositioning },
            { "tpvpg", RtfControlWordTypes.TablePositioning },
            { "tpvmrg", RtfControlWordTypes.TablePositioning },
            { "tpvpara", RtfControlWordTypes.TablePositioning },
            { "tposxc", RtfControlWordTypes.TablePositioning },
            { "tposxr", RtfControlWordTypes.TablePositioning },
            { "tposxi", RtfControlWordTypes.TablePositioning },
            { "tposxo", RtfControlWordTypes.TablePositioning },
            { "tposxl", RtfControlWordTypes.TablePositioning },
            { "tposx", RtfControlWordTypes.TablePositioning },
            { "tposyil", RtfControlWordTypes.TablePositioning },
            { "tposyin", RtfControlWordTypes.TablePositioning },
            { "tposynil", RtfControlWordTypes.TablePositioning },
            { "tposyout", RtfControlWordTypes.TablePositioning },
            { "tposyb", RtfControlWordTypes.TablePositioning },
            { "tposyt", RtfControlWordTypes.TablePositioning },
            { "tposyc", RtfControlWordTypes.TablePositioning },
            { "tposy", RtfControlWordTypes.TablePositioning },
            
            { "clbrdrt", RtfControlWordTypes.TableRowFormat },
            { "clbrdrl", RtfControlWordTypes.TableRowFormat },
            { "clbrdrb", RtfControlWordTypes.TableRowFormat },
            { "clbrdrr", RtfControlWordTypes.TableRowFormat },
            { "cldglu", RtfControlWordTypes.TableRowFormat },
            { "cldgll", RtfControlWordTypes.TableRowFormat },
            { "clshdng", RtfControlWordTypes.TableRowFormat },
            { "clshdngraw", RtfControlWordTypes.TableRowFormat },
            { "clFitText", RtfControlWordTypes.TableRowFormat },
            { "clNoWrap", RtfControlWordTypes.TableRowFormat },
            { "clpadt", RtfControlWordTypes.TableRowFormat },
            
            { "row", RtfControlWordTypes.TableCellFormat },
            { "cell", RtfControlWordTypes.TableCellFormat },
            { "clvmgf", RtfControlWordTypes.TableCellFormat },
            { "clvmrg", RtfControlWordTypes.TableCellFormat },
            { "clmgf", RtfControlWordTypes.TableCellFormat },
            { "clmrg", RtfControlWordTypes.TableCellFormat },
            { "clmrglim", RtfControlWordTypes.TableCellFormat },
            { "clcfpat", RtfControlWordTypes.TableCellFormat },
            { "clcbpat", RtfControlWordTypes.TableCellFormat },
            { "clpadl", RtfControlWordTypes.TableCellFormat },
            { "clpadb", RtfControlWordTypes.TableCellFormat },
            { "clpadr", RtfControlWordTypes.TableCellFormat },
            { "clpadft", RtfControlWordTypes.TableCellFormat },
            { "clpadfl", RtfControlWordTypes.TableCellFormat },
            { "clpadfb", RtfControlWordTypes.TableCellFormat },
            { "clpadfr", RtfControlWordTypes.TableCellFormat },
            { "clvertalt", RtfControlWordTypes.TableCellFormat },
            { "clvertalc", RtfControlWordTypes.TableCellFormat },
            { "clvertalb", RtfControlWordTypes.TableCellFormat },
            { "cltxlrtb", RtfControlWordTypes.TableCellFormat },
            { "cltxtbrl", RtfControlWordTypes.TableCellFormat },
            { "cltxbtlr", RtfControlWordTypes.TableCellFormat },
            { "cltxlrtbv", RtfControlWordTypes.TableCellFormat },
            { "cltxtbrlv", RtfControlWordTypes.TableCellFormat },
            { "clftsWidth", RtfControlWordTypes.TableCellFormat },
            { "clwWidth", RtfControlWordTypes.TableCellFormat },
            
            { "af", RtfControlWordTypes.FontFormat },
            { "animtext", RtfControlWordTypes.FontFormat },
            { "cf", RtfControlWordTypes.FontFormat },
            { "dn", RtfControlWordTypes.FontFormat },
            { "fs", RtfControlWordTypes.FontFormat },
            { "lang", RtfControlWordTypes.FontFormat },
            { "langfe", RtfControlWordTypes.FontFormat },
            { "langnp", RtfControlWordTypes.FontFormat },
            { "langfenp", RtfControlWordTypes.FontFormat },
            { "outl", RtfControlWordTypes.FontFormat },
            { "sub", RtfControlWordTypes.FontFormat },
            { "super", RtfControlWordTypes.FontFormat },
            { "ul", RtfControlWordTypes.FontFormat },
            { "ulc", RtfControlWordTypes.FontFormat },
            { "up", RtfControlWordTypes.FontFormat },
            { "strike", RtfControlWordTypes.FontFormat },
            { "strikedl", RtfControlWordTypes.FontFormat },
            { "striked", RtfControlWordTypes.FontFormat },
            { "b", RtfControlWordTypes.FontFormat },
            { "caps", RtfControlWordTypes.FontFormat },
            { "embo", RtfControlWordTypes.FontFormat },
            { "i", RtfControlWordTypes.FontFormat },
            { "impr", RtfControlWordTypes.FontFormat },
            { "nosupersub", RtfControlWordTypes.FontFormat },
            { "protect", RtfControlWordTypes.FontFormat },
            { "scaps", RtfControlWordTypes.FontFormat },
            { "shad", RtfControlWordTypes.FontFormat },
            { "u", RtfControlWordTypes.FontFormat },
            { "v", RtfControlWordTypes.FontFormat },
            { "webhidden", RtfControlWordTypes.FontFormat },
            
            { "uldash", RtfControlWordTypes.UnderlineStyle },
            { "uldashd", RtfControlWordTypes.UnderlineStyle },
            { "uldashdd", RtfControlWordTypes.UnderlineStyle },
            { "ldblwave", RtfControlWordTypes.UnderlineStyle },
            { "ulthdash", RtfControlWordTypes.UnderlineStyle },
            { "ulthdashd", RtfControlWordTypes.UnderlineStyle },
            { "ulthdashdd", RtfControlWordTypes.UnderlineStyle },
            { "ulthldash", RtfControlWordTypes.UnderlineStyle },
            { "ululdbwave", RtfControlWordTypes.UnderlineStyle },
            { "ulwave", RtfControlWordTypes.UnderlineStyle },
            
            { "chatn", RtfControlWordTypes.SpecialCharacter },
            
            { "tab", RtfControlWordTypes.TextSpecialCharacter },
            { "emdash", RtfControlWordTypes.TextSpecialCharacter },
            { "endash", RtfControlWordTypes.TextSpecialCharacter },
            { "emspace", RtfControlWordTypes.TextSpecialCharacter },
            { "enspace", RtfControlWordTypes.TextSpecialCharacter },
            { "qmspace", RtfControlWordTypes.TextSpecialCharacter },
            
            { "shppict", RtfControlWordTypes.Pictures },
            { "jpegblip", RtfControlWordTypes.Pictures },
            { "pngblip", RtfControlWordTypes.Pictures },
            { "nonshppict", RtfControlWordTypes.Pictures },
            { "pict", RtfControlWordTypes.Pictures },
            { "wbitmap", RtfControlWordTypes.Pictures },
            { "wbmbitspixel", RtfControlWordTypes.Pictures },
            { "wbmplanes", RtfControlWordTypes.Pictures },
            { "wbmwidthbytes", RtfControlWordTypes.Pictures },
            { "bin", RtfControlWordTypes.Pictures },
            { "wmetafile", RtfControlWordTypes.Pictures },
            { "emfblip", RtfControlWordTypes.Pictures },
            { "picw", RtfControlWordTypes.Pictures },
            { "pich", RtfControlWordTypes.Pictures },
            { "picwgoal", RtfControlWordTypes.Pictures },
            { "pichgoal", RtfControlWordTypes.Pictures },
            { "picscalex", RtfControlWordTypes.Pictures },
            
            { "shp", RtfControlWordTypes.Shapes },
            { "shpgrp", RtfControlWordTypes.Shapes },
            { "shpinst", RtfControlWordTypes.Shapes },
            { "shptxt", RtfControlWordTypes.Shapes },
            { "sn", RtfControlWordTypes.Shapes },
            { "sp", RtfControlWordTypes.Shapes },
            { "do", RtfControlWordTypes.Shapes },
            { "dptxbtext", RtfControlWordTypes.Shapes },
            { "shpleft", RtfControlWordTypes.Shapes },
            { "shpright", RtfControlWordTypes.Shapes },
            { "shptop", RtfControlWordTypes.Shapes },
            { "shpbottom", RtfControlWordTypes.Shapes },
            { "shpbxcolumn", RtfControlWordTypes.Shapes },
            { "shpbxignore", RtfControlWordTypes.Shapes },
            { "shpbxmargin", RtfControlWordTypes.Shapes },
            { "shpbxpage", RtfControlWordTypes.Shapes },
            { "shpbyignore", RtfControlWordTypes.Shapes },
            { "shpbymargin", RtfControlWordTypes.Shapes },
            { "shpbypage", RtfControlWordTypes.Shapes },
            { "shpbypara", RtfControlWordTypes.Shapes },
            { "shpfblwtxt", RtfControlWordTypes.Shapes },
            { "shplid", RtfControlWordTypes.Shapes },
            { "shpwr", RtfControlWordTypes.Shapes },
            { "shpwrk", RtfControlWordTypes.Shapes },
            { "shpz", RtfControlWordTypes.Shapes },
            { "wrapdefault", RtfControlWordTypes.Shapes },
            { "wraptrsp", RtfControlWordTypes.Shapes },
            { "wraparound", RtfControlWordTypes.Shapes },
            { "wraptight", RtfControlWordTypes.Shapes },

            { "fldinst", RtfControlWordTypes.Fields },
            { "fldrslt", RtfControlWordTypes.Fields },
            { "field", RtfControlWordTypes.Fields },
            { "fldlock", RtfControlWordTypes.Fields },
            { "flddirty", RtfControlWordTypes.Fields },
            { "fldtype", RtfControlWordTypes.Fields },
            { "fldedit", RtfControlWordTypes.Fields },
            { "fldpriv", RtfControlWordTypes.Fields },
            { "fldalt", RtfControlWordTypes.Fields },

            { "bkmkfirst", RtfControlWordTypes.Bookmarks },
            { "bkmklast", RtfControlWordTypes.Bookmarks },

            { "nonstshfbi", RtfControlWordTypes.PreservedInline },
            { "htmlbase", RtfControlWordTypes.PreservedInline },
            { "factoidname", RtfControlWordTypes.PreservedInline },
            { "falt", RtfControlWordTypes.PreservedInline },
            { "fbias", RtfControlWordTypes.PreservedInline },
            { "fcs", RtfControlWordTypes.PreservedInline },
            { "fequiv ", RtfControlWordTypes.PreservedInline },
            { "fhysize", RtfControlWordTypes.PreservedInline },
            { "fnil", RtfControlWordTypes.PreservedInline },
            { "fontemb", RtfControlWordTypes.PreservedInline },
            { "fontfile", RtfControlWordTypes.PreservedInline },
            { "fonttype", RtfControlWordTypes.PreservedInline },
            { "fracwidth", RtfControlWordTypes.PreservedInline },
            { "fromhtml", RtfControlWordTypes.PreservedInline },
            { "fttruetype", RtfControlWordTypes.PreservedInline },
            { "hyphauto", RtfControlWordTypes.PreservedInline },
            { "ksulang", RtfControlWordTypes.PreservedInline },
            { "latentstyles", RtfControlWordTypes.PreservedInline },
            { "lchars", RtfControlWordTypes.PreservedInline },
            { "lcehrs", RtfControlWordTypes.PreservedInline },
            { "lsdlockedexcept", RtfControlWordTypes.PreservedInline },
            { "lsdlockeddef", RtfControlWordTypes.PreservedInline },
            { "lsdpriority", RtfControlWordTypes.PreservedInline }
        };

        #region Private fields

        /// <summary>
        /// Created once in the constructor over the caller's stream and never replaced. The lexer
        /// mostly decides by Peek before Read, so the character that ends one token stays unread
        /// for the next. Closing this reader through Close or Dispose also closes the wrapped
        /// stream, as StreamReader does by default.
        /// </summary>
        private TextReader textReader;
        private RtfToken previousToken;
        /// <summary>
        /// Holds the token most recently returned by ReadToken and is what CurrentToken exposes; it
        /// is null until the first ReadToken call.
        /// </summary>
        private RtfToken currentToken;
        private readonly StringBuilder textBuilder;
        /// <summary>
        /// Collects the ' ' characters consumed by NextToken in front of a token, plus the one
        /// space that ends a control word in GetControlWordToken. ReadToken does not clear it, so
        /// without ResetSpaceCharacters it grows across tokens. For input "\b  x" it holds one
        /// space after the control word token and two after the text token "x".
        /// </summary>
        private readonly StringBuilder spaceCharBuilder;

        #endregion

        #region Properties

        /// <summary>
        /// Gets a boolean value whether the currently processed token is the first token of the group
        /// </summary>
        public bool IsFirstTokenInGroup { get; private set; }

        /// <summary>
        /// Gets a boolean value whether the currently readed token is new
        /// </summary>
        public bool IsNewToken { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// Initializes an instance of the RtfReader class
        /// </summary>
        /// <param name="stream">Stream with RTF data</param>
        /// <param name="encoding">Text encoding of RTF data</param>
        public RtfReader(Stream stream, Encoding encoding)
        {
            // StreamReader(Stream, Encoding) still detects a byte order mark at the start, so the
            // given encoding applies only when none is present. A null stream is rejected by the
            // StreamReader constructor with ArgumentNullException.
            textReader = new StreamReader(stream, encoding);
            textBuilder = new StringBuilder();
            spaceCharBuilder = new StringBuilder();
        }
        #endregion

        #region RTF Lexer and token builder

        /// <summary>
        /// Gets the last readed token
        /// </summary>
        public RtfToken CurrentToken { get { return currentToken; } }
        
        /// <summary>
        /// Returns the Next token in the Rtf document
        /// </summary>
        /// <returns>The parsed RtfToken</returns>
        /// <exception cref="RtfLexerException">Thrown if parse Rtf error occurred</exception>
        public RtfToken ReadToken()
        {
            // The flag is cleared before every read and only the '{' branch of NextToken sets it
            // again, so it is true exactly while the token just returned is a group start. For
            // "{\rtf1" it is true after the first call and false after the second.
            IsFirstTokenInGroup = false;
            // The token is stored before it is returned, so CurrentToken always matches the latest
            // call's result, including the end token.
            return currentToken = NextToken();
        }

        #endregion

        #region Other methods
        
        /// <summary>
        /// Gets all previous space characters
        /// </summary>
        /// <returns>Space characters</returns>
        public string GetSpaceCharacters() { return spaceCharBuilder.ToString(); }
        
        /// <summary>
        /// Reset space characters, if there are some
        /// </summary>
        public void ResetSpaceCharacters()
        {
            // Setting Length to 0 empties the builder but keeps its capacity for the next spaces;
            // the guard skips the assignment when there is nothing to clear.
            if (spaceCharBuilder.Length > 0)
                spaceCharBuilder.Length = 0;
        }

        /// <summary>
        /// Closes the Rtf Lexer
        /// </summary>
        public void Close()
        {
            // Closing the StreamReader also closes the stream passed to the constructor, so the
            // reader cannot be used for further ReadToken calls afterwards.
            textReader.Close();
        }

        /// <summary>
        /// Releases the Rtf Lexer
        /// </summary>
        public void Dispose()
        {
            // Dispose does nothing beyond Close, so a using block around the reader also closes
            // the caller's stream at its end.
            Close();
        }

        #endregion

        #region Lexer

        /// <summary>
        /// Reads the next token from the input stream
        /// </summary>
        /// <returns>The next RtfToken from the input stream</returns>
        private RtfToken NextToken()
        {
            // c keeps the peeked character as an int so that -1, the end of input, can be told
            // apart from real characters. The skip loop collects only U+0020; tabs, CR and LF fall
            // through to the switch. A character above 0xFF is treated like end of input, so
            // tokenizing stops there with an end token even if more data follows.
            int c;

            // Skip whitespace (collect the space characters)
            while ((c = textReader.Peek()) != -1 && c < 256 && (char)c == ' ')
                spaceCharBuilder.Append((char)textReader.Read());

            // End of file
            if (c == -1 || c > 255)
                return RtfToken.CreateEndToken();

            // Only the peeked character is examined here. The brace branches consume it
            // themselves, while the backslash branch leaves it for GetControlWordOrSymbolToken to
            // read.
            switch ((char)c)
            {
                case '{':
                    textReader.Read();
                    // ReadToken cleared the flag just before this call, so setting it here marks
                    // the returned group start; it stays true until the next ReadToken call.
                    IsFirstTokenInGroup = true;
                    return RtfToken.CreateGroupStartToken();
                case '}':
                    textReader.Read();
                    // A group end never counts as a first token, so the flag is set to false here
                    // as well, matching what ReadToken already did.
                    IsFirstTokenInGroup = false;
                    return RtfToken.CreateGroupEndToken();
                case '\\':
                    return GetControlWordOrSymbolToken();
                default:
                    // Braces and backslash have their own cases, so IsCharacterToken is false here
                    // only for CR or LF; any other character starts a text run.
                    if (IsCharacterToken())
                        return RtfToken.CreateTextToken(ReadText());

                    // Skip raw line breaks
                    textReader.Read();
                    // After dropping one CR or LF the method starts over, so spaces after the line
                    // break are again collected into spaceCharBuilder. Each consecutive line-break
                    // character adds one nested call; for example, "\r\n" adds two before the next
                    // token is found.
                    return NextToken();
            }
        }

        /// <summary>
        /// Gets the token after reader encounters '\' char
        /// </summary>
        /// <returns>Parsed  control word or control symbol token</returns>
        private RtfToken GetControlWordOrSymbolToken()
        {
            // The backslash is consumed first so that the following Peek sees the character that
            // decides between a control symbol and a control word.
            textReader.Read(); // Read '\' char

            int c;
            switch (c = textReader.Peek())
            {
                // A backslash as the last character of input cannot start any token, so lexing
                // fails with RtfLexerException.
                case -1: // Invalid char
                    throw new RtfLexerException();

                // Each of these single non-letter characters forms a control symbol: it is
                // consumed and becomes the symbol itself. An escaped brace or backslash such as
                // "\{" therefore yields a symbol token, not a group start.
                case '~':
                case '-':
                case '_':
                case '|':
                case '*':
                case ':':
                case '{':
                case '}':
                case '\\':
                // A backslash directly before a line break is also a symbol, carrying the CR or LF
                // character. Only that one character is consumed, so the LF of a CR LF pair is
                // later skipped by NextToken.
                case '\r':
                case '\n':
                    textReader.Read();
                    return RtfToken.CreateControlSymbolToken((char)c);

                // A backslash followed by a quote introduces a byte written as two characters. For
                // "\'e9" the quote is consumed, then the next two characters become the string
                // "e9" of a symbol token for '\''.
                case '\'':
                    textReader.Read();
                    // The two Read calls run left to right, so the first character comes first in
                    // the string. They are taken without checking that they are hex digits, and a
                    // Read at end of input gives -1, which becomes U+FFFF when cast to char.
                    return RtfToken.CreateControlSymbolToken('\'', ((char)textReader.Read()).ToString() + (char)textReader.Read());

                default:
                    // Only a letter can begin a control word; a digit, a space or any other
                    // character after the backslash ends in RtfLexerException. Passing Unknown as
                    // the token type is what lets GetControlWordToken run its table lookup.
                    if ((char.IsLetter((char)c)))
                        return GetControlWordToken(RtfTokenType.Unknown);

                    throw new RtfLexerException();
            }
        }

        /// <summary>
        /// Return an Rtf Control Word Token starting with a '\' character under the lexer position
        /// </summary>
        /// <returns>The corresponding RtfControlWord token</returns>
        /// <exception cref="RtfLexerException">If lexing error occurred</exception>
        private RtfToken GetControlWordToken(RtfTokenType tokenType)
        {
            // word receives the letters of the control word and param its optional numeric
            // argument. param stays null when no digit or '-' follows, so "\b" gives a null
            // parameter while "\b0" gives "0".
            string word = null, param = null;

            // The name is every letter up to the first non-letter, which stays unread;
            // ReadToString also stops at any character above 0xFF. For "\fs24 " the word is "fs".
            word = ReadToString(q => char.IsLetter((char)q), false);

            // The parameter is a take-while over digits and '-': "\fs24" gives "24" and "\li-360"
            // gives "-360", and a '-' later in the run is kept as it comes. One following space is
            // then appended to spaceCharBuilder rather than dropped, so GetSpaceCharacters still
            // reports it; any further spaces are picked up by the next NextToken call.
            if (char.IsDigit((char)textReader.Peek()) || textReader.Peek() == '-')
                param = ReadToString(q => char.IsDigit((char)q) || q == '-', false);

            // Remove single space
            if (textReader.Peek() == ' ')
                spaceCharBuilder.Append((char)textReader.Read());

            // The lookup is ordinal and case-sensitive, so a word must match a table key exactly,
            // and a token type other than Unknown skips the lookup entirely. A miss or a skipped
            // lookup leaves Unset, which the return converts to PreservedInline, so no control
            // word comes out as Unset. For example, "\b" gives FontFormat and an unlisted word
            // gives PreservedInline.
            RtfControlWordTypes controlWordType;

            // This is a known control word, determine type
            if (tokenType != RtfTokenType.Unknown || !controlWordTypes.TryGetValue(word, out controlWordType))
                controlWordType = RtfControlWordTypes.Unset;

            // Return the Control World Token
            return RtfToken.CreateControlWordToken(word, param, controlWordType == RtfControlWordTypes.Unset ? RtfControlWordTypes.PreservedInline : controlWordType);
        }

        /// <summary>
        /// Determines if the lexer has come across a text character token
        /// </summary>
        /// <returns>True if the Rtf lexer arrived to a text token</returns>
        private bool IsCharacterToken()
        {
            // The peeked int is cast to char, so end of input would appear as U+FFFF and count as
            // a text character. NextToken returns an end token for -1 before calling this, so that
            // case does not arise from there.
            char c = (char)textReader.Peek();
            return c != '{' && c != '}' && c != '\\' && c != '\n' && c != '\r';
        }

        /// <summary>
        /// Reads a text token
        /// </summary>
        /// <returns>Text token</returns>
        private string ReadText()
        {
            // text starts as null and is built by string concatenation, so appending the first
            // piece to null yields just that piece.
            string text = null;

            // The raw run stops at the characters IsCharacterToken rejects, at end of input, or at
            // a character above 0xFF, and leaves that character unread. NextToken has already
            // moved past leading spaces, so raw always begins with a non-space character and text
            // below is never null.
            string raw = ReadToString(
                q => !((char)q == '{' || (char)q == '}' || (char)q == '\\' || (char)q == '\n' || (char)q == '\r'), false);
            // Splitting on ' ' turns each extra space into an empty piece that is skipped, so
            // inner runs collapse to one space. "Hello   world " splits into "Hello", "", "",
            // "world", "" and becomes "Hello world" before the trailing check adds one space. The
            // dropped spaces are not added to spaceCharBuilder, and tabs stay untouched because
            // only ' ' separates.
            foreach (string s in raw.Split(' '))
                if (!string.IsNullOrEmpty(s))
                {
                    // A single space is added between non-empty pieces, never before the
                    // first one.
                    if (!string.IsNullOrEmpty(text))
                        text += ' ';

                    text += s;
                }

            // A trailing space before the next token is kept as one space.
            if (!string.IsNullOrEmpty(text) && raw.EndsWith(" "))
                text += ' ';

            // textBuilder is appended to only on this line, and only when it already has content,
            // so it stays empty and the collapsed run is returned exactly as built.
            return textBuilder.Length == 0 ? text : textBuilder.Append(text).ToString();
        }

        /// <summary>
        /// Reads a quoted text token
        /// </summary>
        /// <returns>Quoted text token</returns>
        private string ReadQuotedText()
        {
            // This consumes the opening quote.
            textReader.Read();
            string result = ReadToString(q => ((char)q) != '\"', false);
            textReader.Read();
            return result;
        }

        /// <summary>
        /// Reads string until the condition is fulfilled
        /// </summary>
        /// <param name="checkFunction">Condition to check</param>
        /// <param name="skipWhitespaces">True to skip whitespaces, false otherwise</param>
        /// <returns>String readed</returns>
        private string ReadToString(Func<int, bool> checkFunction, bool skipWhitespaces)
        {
            // A fresh builder per call collects the accepted characters, so the returned string
            // shares nothing with textBuilder or spaceCharBuilder.
            StringBuilder sb = new StringBuilder();
            int c;
            bool isWhitespace;

            // Every call in this class passes false, so this pre-skip and the skip inside the loop
            // do not run and the method acts as a plain take-while.
            if (skipWhitespaces)
                SkipWhitespaces(true);

            // Each character is peeked and tested before it is read. The first character that
            // fails the test, end of input, or a character above 0xFF stops the loop and stays in
            // the reader for the next token; a test that fails at once returns an empty string.
            while ((c = textReader.Peek()) != -1 && c < 256 && checkFunction(c))
            {
                isWhitespace = (char)c == ' ';
                sb.Append((char)textReader.Read());

                if (isWhitespace && skipWhitespaces)
                    SkipWhitespaces(true);// Skip all whitespaces, if there is more than one
            }

            return sb.ToString();
        }

        /// <summary>
        /// Skips the whitespaces from the read buffer.<para/>
        /// This method does not read new content into the buffer
        /// </summary>
        /// <param name="skipFirstSpaceChar">True to skip the first character, false otherwise</param>
        /// <returns>The number of skipped characters</returns>
        private int SkipWhitespaces(bool skipFirstSpaceChar)
        {
            // skipped counts every character consumed, including the one forced by
            // skipFirstSpaceChar.
            int skipped = 0;
            // With skipFirstSpaceChar true, the current character is consumed without being
            // inspected.
            if (skipFirstSpaceChar)
            {
                textReader.Read();
                ++skipped;
            }

            int c;
            // After that, spaces and LF characters are consumed until any other character, end of
            // input, or a character above 0xFF; a CR or a tab stops the loop.
            while ((c = textReader.Peek()) != -1 && c < 256 && ((char)c == ' ' || (char)c == '\n'))
            {
                textReader.Read();
                ++skipped;
            }

            return skipped;
        }

        #endregion
    }
}
