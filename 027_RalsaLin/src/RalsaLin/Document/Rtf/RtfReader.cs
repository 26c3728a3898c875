/*
 * Splits an RTF byte stream into tokens, one per ReadToken call: group starts and ends,
 * separators, control words and symbols, ignorable destinations, text runs, binary data and end of
 * input. ReadToken keeps the token it just returned in currentToken. NextToken reads that token to
 * decide how to treat the next bytes: whether a space after it is a delimiter or content, and
 * whether the payload of a \bin word comes next. Runs made only of spaces are not returned as
 * tokens but gathered in spaceCharBuilder, which the caller drains with GetSpaceCharacters or
 * clears with ResetSpaceCharacters. The reader wraps the stream in a BinaryReader, so Close or
 * Dispose also closes the stream.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace RalsaLin.Document.Rtf
{
	/// <summary>
	/// Pull-style tokenizer. Each ReadToken call reads only as far into the stream as the next
	/// token needs, and nothing is read ahead beyond single-character peeks, except for chunked
	/// text reads on seekable streams.
	/// </summary>
	internal sealed class RtfReader : IDisposable
	{
		/// <summary>
		/// Value that BinaryReader.PeekChar and Read return once no character is left; the token
		/// switch and ReadText both stop on it.
		/// </summary>
		private const int Eof = -1;

		/// <summary>
		/// Maps a control word name to the category stored on its token. Lookup uses the default
		/// string comparer, so it is case-sensitive and the mixed-case keys such as "trwWidth" must
		/// match exactly. A name not listed becomes NotSupported in GetControlWordToken, which
		/// differs from the explicit Unknown given to the two sslinkpict entries. Adding the same
		/// key twice makes the initializer throw when the class is first used, so each name may
		/// appear only once.
		/// </summary>
		private static readonly Dictionary<string, RtfControlWordTypes> controlWordTypes =
			new Dictionary<string, RtfControlWordTypes>
				{
					#region HeaderInformation
					{ "rtf", RtfControlWordTypes.HeaderInformation },
					{ "ansi", RtfControlWordTypes.HeaderInformation },
					{ "ansicpg", RtfControlWordTypes.HeaderInformation },
					{ "deff", RtfControlWordTypes.HeaderInformation },
					{ "deflang", RtfControlWordTypes.HeaderInformation },
					{ "deflangfe", RtfControlWordTypes.HeaderInformation },
					#endregion HeaderInformation
					#region FontTable
					{ "fonttbl", RtfControlWordTypes.FontTable },
					{ "fnil", RtfControlWordTypes.FontTable },
					{ "fcharset", RtfControlWordTypes.FontTable },
					{ "flomajor", RtfControlWordTypes.FontTable },
					{ "fhimajor", RtfControlWordTypes.FontTable },
					{ "fdbmajor", RtfControlWordTypes.FontTable },
					{ "fbimajor", RtfControlWordTypes.FontTable },
					{ "flominor", RtfControlWordTypes.FontTable },
					{ "fhiminor", RtfControlWordTypes.FontTable },
					{ "fdbminor", RtfControlWordTypes.FontTable },
					{ "fbiminor", RtfControlWordTypes.FontTable },
					#endregion
					#region ColorTable
					{ "colortbl", RtfControlWordTypes.ColorTable },
					{ "red", RtfControlWordTypes.ColorTable },
					{ "green", RtfControlWordTypes.ColorTable },
					{ "blue", RtfControlWordTypes.ColorTable },
					#endregion
					#region StyleSheet
					{ "stylesheet", RtfControlWordTypes.StyleSheet },
					{ "sbasedon", RtfControlWordTypes.StyleSheet },
					{ "snext", RtfControlWordTypes.StyleSheet },
					{ "slink", RtfControlWordTypes.StyleSheet },
					{ "sqformat", RtfControlWordTypes.StyleSheet },
					{ "spriority", RtfControlWordTypes.StyleSheet },
					{ "slocked", RtfControlWordTypes.StyleSheet },
					{ "additive", RtfControlWordTypes.StyleSheet },
					#endregion StyleSheet
					#region ListTable
					{ "listtable", RtfControlWordTypes.ListTable },
					{ "listpicture", RtfControlWordTypes.ListTable },
					{ "list", RtfControlWordTypes.ListTable },
					{ "listhybrid", RtfControlWordTypes.ListTable },
					{ "listname", RtfControlWordTypes.ListTable },
					{ "listid", RtfControlWordTypes.ListTable },
					{ "listlevel", RtfControlWordTypes.ListTable },
					{ "levelnfc", RtfControlWordTypes.ListTable },
					{ "levelnfcn", RtfControlWordTypes.ListTable },
					{ "leveljc", RtfControlWordTypes.ListTable },
					{ "leveljcn", RtfControlWordTypes.ListTable },
					{ "levelindent", RtfControlWordTypes.ListTable },
					{ "levelspace", RtfControlWordTypes.ListTable },
					{ "levelstartat", RtfControlWordTypes.ListTable },
					{ "levelnorestart", RtfControlWordTypes.ListTable },
					{ "levelfollow", RtfControlWordTypes.ListTable },
					{ "levellegal", RtfControlWordTypes.ListTable },
					{ "leveltext", RtfControlWordTypes.ListTable },
					{ "levelnumbers", RtfControlWordTypes.ListTable },
					{ "levelpicture", RtfControlWordTypes.ListTable },
					#endregion ListTable
					#region ListOverrideTable
					{ "listoverridetable", RtfControlWordTypes.ListOverrideTable },
					{ "listoverride", RtfControlWordTypes.ListOverrideTable },
					{ "listoverridecount", RtfControlWordTypes.ListOverrideTable },
					{ "lfolevel", RtfControlWordTypes.ListOverrideTable },
					#endregion ListOverrideTable
					#region DocumentFormat
					{ "info", RtfControlWordTypes.DocumentFormat },
					{ "title", RtfControlWordTypes.DocumentFormat },
					{ "subject", RtfControlWordTypes.DocumentFormat },
					{ "author", RtfControlWordTypes.DocumentFormat },
					{ "manager", RtfControlWordTypes.DocumentFormat },
					{ "company", RtfControlWordTypes.DocumentFormat },
					{ "operator", RtfControlWordTypes.DocumentFormat },
					{ "category", RtfControlWordTypes.DocumentFormat },
					{ "keywords", RtfControlWordTypes.DocumentFormat },
					{ "comment", RtfControlWordTypes.DocumentFormat },
					{ "hlinkbase", RtfControlWordTypes.DocumentFormat },
					{ "creatim", RtfControlWordTypes.DocumentFormat },
					{ "revtim", RtfControlWordTypes.DocumentFormat },
					{ "passwordhash", RtfControlWordTypes.DocumentFormat },
					{ "yr", RtfControlWordTypes.DocumentFormat },
					{ "mo", RtfControlWordTypes.DocumentFormat },
					{ "dy", RtfControlWordTypes.DocumentFormat },
					{ "hr", RtfControlWordTypes.DocumentFormat },
					{ "min", RtfControlWordTypes.DocumentFormat },
					{ "sec", RtfControlWordTypes.DocumentFormat },
					{ "hyphauto", RtfControlWordTypes.DocumentFormat },
					{ "hyphcaps", RtfControlWordTypes.DocumentFormat },
					{ "hyphconsec", RtfControlWordTypes.DocumentFormat },
					{ "hyphhotz", RtfControlWordTypes.DocumentFormat },
					{ "viewkind", RtfControlWordTypes.DocumentFormat },
					{ "widowctrl", RtfControlWordTypes.DocumentFormat },
					{ "paperw", RtfControlWordTypes.DocumentFormat },
					{ "paperh", RtfControlWordTypes.DocumentFormat },
					{ "landscape", RtfControlWordTypes.DocumentFormat },
					{ "margl", RtfControlWordTypes.DocumentFormat },
					{ "margr", RtfControlWordTypes.DocumentFormat },
					{ "margt", RtfControlWordTypes.DocumentFormat },
					{ "margb", RtfControlWordTypes.DocumentFormat },
					{ "gutter", RtfControlWordTypes.DocumentFormat },
					{ "gutterprl", RtfControlWordTypes.DocumentFormat },
					{ "spltpgpar", RtfControlWordTypes.DocumentFormat },
					{ "expshrtn", RtfControlWordTypes.DocumentFormat },
					{ "revprot", RtfControlWordTypes.DocumentFormat },
					{ "annotprot", RtfControlWordTypes.DocumentFormat },
					{ "formprot", RtfControlWordTypes.DocumentFormat },
					{ "readprot", RtfControlWordTypes.DocumentFormat },
					{ "enforceprot", RtfControlWordTypes.DocumentFormat },
					{ "protlevel", RtfControlWordTypes.DocumentFormat },
					{ "stylelock", RtfControlWordTypes.DocumentFormat },
					{ "stylelockenforced", RtfControlWordTypes.DocumentFormat },
					{ "viewbksp", RtfControlWordTypes.DocumentFormat },
					{ "background", RtfControlWordTypes.DocumentFormat },
					{ "endnotes", RtfControlWordTypes.DocumentFormat },
					{ "enddoc", RtfControlWordTypes.DocumentFormat },
					{ "ftntj", RtfControlWordTypes.DocumentFormat },
					{ "ftnbj", RtfControlWordTypes.DocumentFormat },
					{ "aendnotes", RtfControlWordTypes.DocumentFormat },
					{ "aenddoc", RtfControlWordTypes.DocumentFormat },
					{ "aftnbj", RtfControlWordTypes.DocumentFormat },
					{ "aftntj", RtfControlWordTypes.DocumentFormat },
					{ "ftnstart", RtfControlWordTypes.DocumentFormat },
					{ "aftnstart", RtfControlWordTypes.DocumentFormat },
					{ "ftnrstpg", RtfControlWordTypes.DocumentFormat },
					{ "ftnrestart", RtfControlWordTypes.DocumentFormat },
					{ "ftnrstcont", RtfControlWordTypes.DocumentFormat },
					{ "aftnrestart", RtfControlWordTypes.DocumentFormat },
					{ "aftnrstcont", RtfControlWordTypes.DocumentFormat },
					{ "ftnnar", RtfControlWordTypes.DocumentFormat },
					{ "ftnnalc", RtfControlWordTypes.DocumentFormat },
					{ "ftnnauc", RtfControlWordTypes.DocumentFormat },
					{ "ftnnrlc", RtfControlWordTypes.DocumentFormat },
					{ "ftnnruc", RtfControlWordTypes.DocumentFormat },
					{ "ftnnchi", RtfControlWordTypes.DocumentFormat },
					{ "ftnncnum", RtfControlWordTypes.DocumentFormat },
					{ "aftnnar", RtfControlWordTypes.DocumentFormat },
					{ "aftnnalc", RtfControlWordTypes.DocumentFormat },
					{ "aftnnauc", RtfControlWordTypes.DocumentFormat },
					{ "aftnnrlc", RtfControlWordTypes.DocumentFormat },
					{ "aftnnruc", RtfControlWordTypes.DocumentFormat },
					{ "aftnnchi", RtfControlWordTypes.DocumentFormat },
					{ "aftnncnum", RtfControlWordTypes.DocumentFormat },
					#endregion DocumentFormat
					#region SectionFormat
					{ "sect", RtfControlWordTypes.SectionFormat },
					{ "sectd", RtfControlWordTypes.SectionFormat },
					{ "facingp", RtfControlWordTypes.SectionFormat },
					{ "titlepg", RtfControlWordTypes.SectionFormat },
					{ "sbknone", RtfControlWordTypes.SectionFormat },
					{ "sbkpage", RtfControlWordTypes.SectionFormat },
					{ "sbkeven", RtfControlWordTypes.SectionFormat },
					{ "sbkodd", RtfControlWordTypes.SectionFormat },
					{ "pgnstarts", RtfControlWordTypes.SectionFormat },
					{ "pgndec", RtfControlWordTypes.SectionFormat },
					{ "pgnucrm", RtfControlWordTypes.SectionFormat },
					{ "pgnlcrm", RtfControlWordTypes.SectionFormat },
					{ "pgnucltr", RtfControlWordTypes.SectionFormat },
					{ "pgnlcltr", RtfControlWordTypes.SectionFormat },
					{ "pgwsxn", RtfControlWordTypes.SectionFormat },
					{ "pghsxn", RtfControlWordTypes.SectionFormat },
					{ "lndscpsxn", RtfControlWordTypes.SectionFormat },
					{ "psz", RtfControlWordTypes.SectionFormat },
					{ "pgbrdrt", RtfControlWordTypes.SectionFormat },
					{ "pgbrdrl", RtfControlWordTypes.SectionFormat },
					{ "pgbrdrb", RtfControlWordTypes.SectionFormat },
					{ "pgbrdrr", RtfControlWordTypes.SectionFormat },
					{ "marglsxn", RtfControlWordTypes.SectionFormat },
					{ "margrsxn", RtfControlWordTypes.SectionFormat },
					{ "margtsxn", RtfControlWordTypes.SectionFormat },
					{ "margbsxn", RtfControlWordTypes.SectionFormat },
					{ "guttersxn", RtfControlWordTypes.SectionFormat },
					{ "headery", RtfControlWordTypes.SectionFormat },
					{ "footery", RtfControlWordTypes.SectionFormat },
					{ "linemod", RtfControlWordTypes.SectionFormat },
					{ "linex", RtfControlWordTypes.SectionFormat },
					{ "linestarts", RtfControlWordTypes.SectionFormat },
					{ "linerestart", RtfControlWordTypes.SectionFormat },
					{ "lineppage", RtfControlWordTypes.SectionFormat },
					{ "linecont", RtfControlWordTypes.SectionFormat },
					{ "cols", RtfControlWordTypes.SectionFormat },
					{ "colsx", RtfControlWordTypes.SectionFormat },
					{ "linebetcol", RtfControlWordTypes.SectionFormat },
					{ "colno", RtfControlWordTypes.SectionFormat },
					{ "colsr", RtfControlWordTypes.SectionFormat },
					{ "colw", RtfControlWordTypes.SectionFormat },
					{ "sftntj", RtfControlWordTypes.SectionFormat },
					{ "sftnbj", RtfControlWordTypes.SectionFormat },
					{ "sftnstart", RtfControlWordTypes.SectionFormat },
					{ "saftnstart", RtfControlWordTypes.SectionFormat },
					{ "sftnrstpg", RtfControlWordTypes.SectionFormat },
					{ "sftnrestart", RtfControlWordTypes.SectionFormat },
					{ "sftnrstcont", RtfControlWordTypes.SectionFormat },
					{ "saftnrestart", RtfControlWordTypes.SectionFormat },
					{ "saftnrstcont", RtfControlWordTypes.SectionFormat },
					{ "sftnnar", RtfControlWordTypes.SectionFormat },
					{ "sftnnalc", RtfControlWordTypes.SectionFormat },
					{ "sftnnauc", RtfControlWordTypes.SectionFormat },
					{ "sftnnrlc", RtfControlWordTypes.SectionFormat },
					{ "sftnnruc", RtfControlWordTypes.SectionFormat },
					{ "sftnnchi", RtfControlWordTypes.SectionFormat },
					{ "sftnncnum", RtfControlWordTypes.SectionFormat },
					{ "saftnnar", RtfControlWordTypes.SectionFormat },
					{ "saftnnalc", RtfControlWordTypes.SectionFormat },
					{ "saftnnauc", RtfControlWordTypes.SectionFormat },
					{ "saftnnrlc", RtfControlWordTypes.SectionFormat },
					{ "saftnnruc", RtfControlWordTypes.SectionFormat },
					{ "saftnnchi", RtfControlWordTypes.SectionFormat },
					{ "saftnncnum", RtfControlWordTypes.SectionFormat },
					#endregion SectionFormat
					#region HeadersAndFooters
					{ "header", RtfControlWordTypes.HeadersAndFooters },
					{ "headerl", RtfControlWordTypes.HeadersAndFooters },
					{ "headerr", RtfControlWordTypes.HeadersAndFooters },
					{ "headerf", RtfControlWordTypes.HeadersAndFooters },
					{ "footer", RtfControlWordTypes.HeadersAndFooters },
					{ "footerl", RtfControlWordTypes.HeadersAndFooters },
					{ "footerr", RtfControlWordTypes.HeadersAndFooters },
					{ "footerf", RtfControlWordTypes.HeadersAndFooters },
					#endregion HeadersAndFooters
					#region ParagraphTextFormat
					{ "s", RtfControlWordTypes.ParagraphTextFormat },
					{ "pard", RtfControlWordTypes.ParagraphTextFormat },
					{ "intbl", RtfControlWordTypes.ParagraphTextFormat },
					{ "itap", RtfControlWordTypes.ParagraphTextFormat },
					{ "par", RtfControlWordTypes.ParagraphTextFormat },
					{ "ql", RtfControlWordTypes.ParagraphTextFormat },
					{ "qc", RtfControlWordTypes.ParagraphTextFormat },
					{ "qr", RtfControlWordTypes.ParagraphTextFormat },
					{ "qj", RtfControlWordTypes.ParagraphTextFormat },
					{ "outlinelevel", RtfControlWordTypes.ParagraphTextFormat },
					{ "li", RtfControlWordTypes.ParagraphTextFormat },
					{ "lin", RtfControlWordTypes.ParagraphTextFormat },
					{ "culi", RtfControlWordTypes.ParagraphTextFormat },
					{ "ri", RtfControlWordTypes.ParagraphTextFormat },
					{ "rin", RtfControlWordTypes.ParagraphTextFormat },
					{ "curi", RtfControlWordTypes.ParagraphTextFormat },
					{ "fi", RtfControlWordTypes.ParagraphTextFormat },
					{ "cufi", RtfControlWordTypes.ParagraphTextFormat },
					{ "indmirror", RtfControlWordTypes.ParagraphTextFormat },
					{ "sb", RtfControlWordTypes.ParagraphTextFormat },
					{ "lisb", RtfControlWordTypes.ParagraphTextFormat },
					{ "sa", RtfControlWordTypes.ParagraphTextFormat },
					{ "lisa", RtfControlWordTypes.ParagraphTextFormat },
					{ "sl", RtfControlWordTypes.ParagraphTextFormat },
					{ "slmult", RtfControlWordTypes.ParagraphTextFormat },
					{ "contextualspace", RtfControlWordTypes.ParagraphTextFormat },
					{ "keepn", RtfControlWordTypes.ParagraphTextFormat },
					{ "keep", RtfControlWordTypes.ParagraphTextFormat },
					{ "pagebb", RtfControlWordTypes.ParagraphTextFormat },
					{ "widctlpar", RtfControlWordTypes.ParagraphTextFormat },
					{ "nowidctlpar", RtfControlWordTypes.ParagraphTextFormat },
					{ "rtlpar", RtfControlWordTypes.ParagraphTextFormat },
					{ "ltrpar", RtfControlWordTypes.ParagraphTextFormat },
					{ "hyphpar", RtfControlWordTypes.ParagraphTextFormat },
					{ "shading", RtfControlWordTypes.ParagraphTextFormat },
					{ "cbpat", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscfirstrow", RtfControlWordTypes.ParagraphTextFormat },
					{ "tsclastrow", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscfirstcol", RtfControlWordTypes.ParagraphTextFormat },
					{ "tsclastcol", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscbandhorzodd", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscbandhorzeven", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscbandvertodd", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscbandverteven", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscnwcell", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscnecell", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscswcell", RtfControlWordTypes.ParagraphTextFormat },
					{ "tscsecell", RtfControlWordTypes.ParagraphTextFormat },
					{ "yts", RtfControlWordTypes.ParagraphTextFormat },
					#endregion ParagraphTextFormat
					#region ParagraphBorders
					{ "brdrt", RtfControlWordTypes.ParagraphBorders },
					{ "brdrb", RtfControlWordTypes.ParagraphBorders },
					{ "brdrl", RtfControlWordTypes.ParagraphBorders },
					{ "brdrr", RtfControlWordTypes.ParagraphBorders },
					{ "brdrbtw", RtfControlWordTypes.ParagraphBorders },
					{ "brdrbar", RtfControlWordTypes.ParagraphBorders },
					{ "box", RtfControlWordTypes.ParagraphBorders },
					#endregion ParagraphBorders
					#region ParagraphTabs
					{ "tqr", RtfControlWordTypes.ParagraphTabs },
					{ "tqc", RtfControlWordTypes.ParagraphTabs },
					{ "tqdec", RtfControlWordTypes.ParagraphTabs },
					{ "tldot", RtfControlWordTypes.ParagraphTabs },
					{ "tlhyph", RtfControlWordTypes.ParagraphTabs },
					{ "tlul", RtfControlWordTypes.ParagraphTabs },
					{ "tx", RtfControlWordTypes.ParagraphTabs },
					{ "tb", RtfControlWordTypes.ParagraphTabs },
					#endregion ParagraphTabs
					#region Borders
					{ "brdrcf", RtfControlWordTypes.Borders },
					{ "brdrw", RtfControlWordTypes.Borders },
					{ "brdrnone", RtfControlWordTypes.Borders },
					{ "brdrs", RtfControlWordTypes.Borders },
					{ "brdrdb", RtfControlWordTypes.Borders },
					{ "brdrtriple", RtfControlWordTypes.Borders },
					{ "brdrdot", RtfControlWordTypes.Borders },
					{ "brdrdash", RtfControlWordTypes.Borders },
					{ "brdrdashsm", RtfControlWordTypes.Borders },
					{ "brdrdashd", RtfControlWordTypes.Borders },
					{ "brdrdashdd", RtfControlWordTypes.Borders },
					{ "brdrwavy", RtfControlWordTypes.Borders },
					{ "brdrwavydb", RtfControlWordTypes.Borders },
					{ "brdroutset", RtfControlWordTypes.Borders },
					{ "brdrdashdotstr", RtfControlWordTypes.Borders },
					{ "brdremboss", RtfControlWordTypes.Borders },
					{ "brdrengrave", RtfControlWordTypes.Borders },
					#endregion Borders
					#region ParagraphLists
					{ "ls", RtfControlWordTypes.ParagraphLists },
					{ "ilvl", RtfControlWordTypes.ParagraphLists },
					{ "listtext", RtfControlWordTypes.ParagraphLists },
					#endregion ParagraphLists
					#region ParagraphNumberingFormat
					{ "pn", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pntext", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnlvl", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnlvlblt", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnlvlbody", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pndec", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnucltr", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnlcltr", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnucrm", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnlcrm", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnindent", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnstart", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pntxta", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pntxtb", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnqc", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnql", RtfControlWordTypes.ParagraphNumberingFormat },
					{ "pnqr", RtfControlWordTypes.ParagraphNumberingFormat },
					#endregion ParagraphNumberingFormat
					#region ParagraphNumberingFontFormat
					{ "pnf", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pnfs", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pncf", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pnb", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pni", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pncaps", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pnscaps", RtfControlWordTypes.ParagraphNumberingFontFormat },
					{ "pnstrike", RtfControlWordTypes.ParagraphNumberingFontFormat },
					#endregion ParagraphNumberingFontFormat
					#region ParagraphNumberingUnderlineStyle
					{ "pnulnone", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnul", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnuldb", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnuld", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnuldash", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnuldashd", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnuldashdd", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnulwave", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					{ "pnulw", RtfControlWordTypes.ParagraphNumberingUnderlineStyle },
					#endregion ParagraphNumberingUnderlineStyle
					#region TableFormat
					{ "ts", RtfControlWordTypes.TableFormat },
					{ "tbllkhdrrows", RtfControlWordTypes.TableFormat },
					{ "tbllklastrow", RtfControlWordTypes.TableFormat },
					{ "tbllkhdrcols", RtfControlWordTypes.TableFormat },
					{ "tbllklastcol", RtfControlWordTypes.TableFormat },
					{ "tbllknorowband", RtfControlWordTypes.TableFormat },
					{ "tbllknocolband", RtfControlWordTypes.TableFormat },
					{ "trwWidth", RtfControlWordTypes.TableFormat },
					{ "trftsWidth", RtfControlWordTypes.TableFormat },
					{ "trql", RtfControlWordTypes.TableFormat },
					{ "trqc", RtfControlWordTypes.TableFormat },
					{ "trqr", RtfControlWordTypes.TableFormat },
					{ "tblind", RtfControlWordTypes.TableFormat },
					{ "tblindtype", RtfControlWordTypes.TableFormat },
					{ "trcbpat", RtfControlWordTypes.TableFormat },
					{ "trbrdrt", RtfControlWordTypes.TableFormat },
					{ "trbrdrl", RtfControlWordTypes.TableFormat },
					{ "trbrdrb", RtfControlWordTypes.TableFormat },
					{ "trbrdrr", RtfControlWordTypes.TableFormat },
					{ "trbrdrh", RtfControlWordTypes.TableFormat },
					{ "trbrdrv", RtfControlWordTypes.TableFormat },
					{ "trpaddt", RtfControlWordTypes.TableFormat },
					{ "trpaddl", RtfControlWordTypes.TableFormat },
					{ "trpaddb", RtfControlWordTypes.TableFormat },
					{ "trpaddr", RtfControlWordTypes.TableFormat },
					{ "trpaddft", RtfControlWordTypes.TableFormat },
					{ "trpaddfl", RtfControlWordTypes.TableFormat },
					{ "trpaddfb", RtfControlWordTypes.TableFormat },
					{ "trpaddfr", RtfControlWordTypes.TableFormat },
					{ "trspdt", RtfControlWordTypes.TableFormat },
					{ "trspdl", RtfControlWordTypes.TableFormat },
					{ "trspdb", RtfControlWordTypes.TableFormat },
					{ "trspdr", RtfControlWordTypes.TableFormat },
					{ "trspdft", RtfControlWordTypes.TableFormat },
					{ "trspdfl", RtfControlWordTypes.TableFormat },
					{ "trspdfb", RtfControlWordTypes.TableFormat },
					{ "trspdfr", RtfControlWordTypes.TableFormat },
					#endregion TableFormat
					#region TablePositioning
					{ "trautofit", RtfControlWordTypes.TableFormat },
					{ "nesttableprops", RtfControlWordTypes.TableFormat },
					{ "nonesttables", RtfControlWordTypes.TableFormat },
					{ "tscbandsh", RtfControlWordTypes.TableFormat },
					{ "tscbandsv", RtfControlWordTypes.TableFormat },
					{ "tpvmrg", RtfControlWordTypes.TablePositioning },
					{ "tpvpg", RtfControlWordTypes.TablePositioning },
					{ "tpvpara", RtfControlWordTypes.TablePositioning },
					{ "tposyt", RtfControlWordTypes.TablePositioning },
					{ "tposyc", RtfControlWordTypes.TablePositioning },
					{ "tposyb", RtfControlWordTypes.TablePositioning },
					{ "tposyin", RtfControlWordTypes.TablePositioning },
					{ "tposyout", RtfControlWordTypes.TablePositioning },
					{ "tposy", RtfControlWordTypes.TablePositioning },
					{ "tposnegy", RtfControlWordTypes.TablePositioning },
					{ "tphmrg", RtfControlWordTypes.TablePositioning },
					{ "tphpg", RtfControlWordTypes.TablePositioning },
					{ "tphcol", RtfControlWordTypes.TablePositioning },
					{ "tposxl", RtfControlWordTypes.TablePositioning },
					{ "tposxc", RtfControlWordTypes.TablePositioning },
					{ "tposxr", RtfControlWordTypes.TablePositioning },
					{ "tposxi", RtfControlWordTypes.TablePositioning },
					{ "tposxo", RtfControlWordTypes.TablePositioning },
					{ "tposx", RtfControlWordTypes.TablePositioning },
					{ "tposnegx", RtfControlWordTypes.TablePositioning },
					{ "tdfrmtxtLeft", RtfControlWordTypes.TablePositioning },
					{ "tdfrmtxtRight", RtfControlWordTypes.TablePositioning },
					{ "tdfrmtxtTop", RtfControlWordTypes.TablePositioning },
					{ "tdfrmtxtBottom", RtfControlWordTypes.TablePositioning },
					#endregion TablePositioning
					#region TableRowFormat
					{ "trowd", RtfControlWordTypes.TableRowFormat },
					{ "irow", RtfControlWordTypes.TableRowFormat },
					{ "irowband", RtfControlWordTypes.TableRowFormat },
					{ "row", RtfControlWordTypes.TableRowFormat },
					{ "lastrow", RtfControlWordTypes.TableRowFormat },
					{ "trrh", RtfControlWordTypes.TableRowFormat },
					{ "trkeep", RtfControlWordTypes.TableRowFormat },
					{ "trhdr", RtfControlWordTypes.TableRowFormat },
					{ "nestrow", RtfControlWordTypes.TableRowFormat },
					{ "trleft", RtfControlWordTypes.TableRowFormat },
					{ "trgaph", RtfControlWordTypes.TableRowFormat },
					{ "tsrowd", RtfControlWordTypes.TableRowFormat },
					#endregion TableRowFormat
					#region TableCellFormat
					{ "cell", RtfControlWordTypes.TableCellFormat },
					{ "cellx", RtfControlWordTypes.TableCellFormat },
					{ "clwWidth", RtfControlWordTypes.TableCellFormat },
					{ "clftsWidth", RtfControlWordTypes.TableCellFormat },
					{ "clvertalt", RtfControlWordTypes.TableCellFormat },
					{ "clvertalc", RtfControlWordTypes.TableCellFormat },
					{ "clvertalb", RtfControlWordTypes.TableCellFormat },
					{ "clpadl", RtfControlWordTypes.TableCellFormat },
					{ "clpadr", RtfControlWordTypes.TableCellFormat },
					{ "clpadt", RtfControlWordTypes.TableCellFormat },
					{ "clpadb", RtfControlWordTypes.TableCellFormat },
					{ "clpadfl", RtfControlWordTypes.TableCellFormat },
					{ "clpadfr", RtfControlWordTypes.TableCellFormat },
					{ "clpadft", RtfControlWordTypes.TableCellFormat },
					{ "clpadfb", RtfControlWordTypes.TableCellFormat },
					{ "clNoWrap", RtfControlWordTypes.TableCellFormat },
					{ "clFitText", RtfControlWordTypes.TableCellFormat },
					{ "clbrdrl", RtfControlWordTypes.TableCellFormat },
					{ "clbrdrr", RtfControlWordTypes.TableCellFormat },
					{ "clbrdrt", RtfControlWordTypes.TableCellFormat },
					{ "clbrdrb", RtfControlWordTypes.TableCellFormat },
					{ "cldglu", RtfControlWordTypes.TableCellFormat },
					{ "cldgll", RtfControlWordTypes.TableCellFormat },
					{ "clcbpat", RtfControlWordTypes.TableCellFormat },
					{ "cltxlrtb", RtfControlWordTypes.TableCellFormat },
					{ "cltxtbrl", RtfControlWordTypes.TableCellFormat },
					{ "cltxbtlr", RtfControlWordTypes.TableCellFormat },
					{ "clvmgf", RtfControlWordTypes.TableCellFormat },
					{ "clvmrg", RtfControlWordTypes.TableCellFormat },
					{ "nestcell", RtfControlWordTypes.TableCellFormat },
					{ "tscellwidth", RtfControlWordTypes.TableCellFormat },
					{ "tscellwidthfts", RtfControlWordTypes.TableCellFormat },
					{ "tsvertalt", RtfControlWordTypes.TableCellFormat },
					{ "tsvertalc", RtfControlWordTypes.TableCellFormat },
					{ "tsvertalb", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddl", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddr", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddt", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddb", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddfl", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddfr", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddft", RtfControlWordTypes.TableCellFormat },
					{ "tscellpaddfb", RtfControlWordTypes.TableCellFormat },
					{ "tsnowrap", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrl", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrr", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrt", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrb", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrh", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrv", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrdgl", RtfControlWordTypes.TableCellFormat },
					{ "tsbrdrdgr", RtfControlWordTypes.TableCellFormat },
					{ "tscellcbpat", RtfControlWordTypes.TableCellFormat },
					#endregion TableCellFormat
					#region FontFormat
					{ "cs", RtfControlWordTypes.FontFormat },
					{ "plain", RtfControlWordTypes.FontFormat },
					{ "rtlch", RtfControlWordTypes.FontFormat },
					{ "ltrch", RtfControlWordTypes.FontFormat },
					{ "f", RtfControlWordTypes.FontFormat },
					{ "fs", RtfControlWordTypes.FontFormat },
					{ "b", RtfControlWordTypes.FontFormat },
					{ "i", RtfControlWordTypes.FontFormat },
					{ "cf", RtfControlWordTypes.FontFormat },
					{ "chcfpat", RtfControlWordTypes.FontFormat },
					{ "cb", RtfControlWordTypes.FontFormat },
					{ "chcbpat", RtfControlWordTypes.FontFormat },
					{ "highlight", RtfControlWordTypes.FontFormat },
					{ "strike", RtfControlWordTypes.FontFormat },
					{ "striked", RtfControlWordTypes.FontFormat },
					{ "sub", RtfControlWordTypes.FontFormat },
					{ "super", RtfControlWordTypes.FontFormat },
					{ "nosupersub", RtfControlWordTypes.FontFormat },
					{ "caps", RtfControlWordTypes.FontFormat },
					{ "scaps", RtfControlWordTypes.FontFormat },
					{ "v", RtfControlWordTypes.FontFormat },
					{ "ulc", RtfControlWordTypes.FontFormat },
					{ "kerning", RtfControlWordTypes.FontFormat },
					{ "expnd", RtfControlWordTypes.FontFormat },
					{ "expndtw", RtfControlWordTypes.FontFormat },
					{ "up", RtfControlWordTypes.FontFormat },
					{ "dn", RtfControlWordTypes.FontFormat },
					{ "charscalex", RtfControlWordTypes.FontFormat },
					{ "chbrdr", RtfControlWordTypes.FontFormat },
					{ "lang", RtfControlWordTypes.FontFormat },
					{ "langnp", RtfControlWordTypes.FontFormat },
					{ "langfe", RtfControlWordTypes.FontFormat },
					{ "langfenp", RtfControlWordTypes.FontFormat },
					{ "noproof", RtfControlWordTypes.FontFormat },
					{ "loch", RtfControlWordTypes.FontFormat },
					{ "hich", RtfControlWordTypes.FontFormat },
					{ "dbch", RtfControlWordTypes.FontFormat },
					{ "fcs", RtfControlWordTypes.FontFormat },
					{ "uc", RtfControlWordTypes.FontFormat },
					#endregion FontFormat
					#region UnderlineStyle
					{ "ulnone", RtfControlWordTypes.UnderlineStyle },
					{ "aulnone", RtfControlWordTypes.UnderlineStyle },
					{ "ul", RtfControlWordTypes.UnderlineStyle },
					{ "aul", RtfControlWordTypes.UnderlineStyle },
					{ "uldb", RtfControlWordTypes.UnderlineStyle },
					{ "auldb", RtfControlWordTypes.UnderlineStyle },
					{ "uld", RtfControlWordTypes.UnderlineStyle },
					{ "auld", RtfControlWordTypes.UnderlineStyle },
					{ "uldash", RtfControlWordTypes.UnderlineStyle },
					{ "uldashd", RtfControlWordTypes.UnderlineStyle },
					{ "uldashdd", RtfControlWordTypes.UnderlineStyle },
					{ "ulwave", RtfControlWordTypes.UnderlineStyle },
					{ "ululdbwave", RtfControlWordTypes.UnderlineStyle },
					{ "ulw", RtfControlWordTypes.UnderlineStyle },
					{ "aulw", RtfControlWordTypes.UnderlineStyle },
					#endregion UnderlineStyle
					#region SpecialCharacter
					{ "line", RtfControlWordTypes.SpecialCharacter },
					{ "page", RtfControlWordTypes.SpecialCharacter },
					{ "column", RtfControlWordTypes.SpecialCharacter },
					{ "tab", RtfControlWordTypes.SpecialCharacter },
					{ "chftn", RtfControlWordTypes.SpecialCharacter },
					{ "u", RtfControlWordTypes.SpecialCharacter },
					#endregion SpecialCharacter
					#region TextSpecialCharacter
					{ "bullet", RtfControlWordTypes.TextSpecialCharacter },
					{ "emdash", RtfControlWordTypes.TextSpecialCharacter },
					{ "endash", RtfControlWordTypes.TextSpecialCharacter },
					{ "lquote", RtfControlWordTypes.TextSpecialCharacter },
					{ "rquote", RtfControlWordTypes.TextSpecialCharacter },
					{ "ldblquote", RtfControlWordTypes.TextSpecialCharacter },
					{ "rdblquote", RtfControlWordTypes.TextSpecialCharacter },
					#endregion TextSpecialCharacter
					#region Pictures
					{ "pict", RtfControlWordTypes.Pictures },
					{ "emfblip", RtfControlWordTypes.Pictures },
					{ "pngblip", RtfControlWordTypes.Pictures },
					{ "jpegblip", RtfControlWordTypes.Pictures },
					{ "macpict", RtfControlWordTypes.Pictures },
					{ "wmetafile", RtfControlWordTypes.Pictures },
					{ "dibitmap", RtfControlWordTypes.Pictures },
					{ "wbitmap", RtfControlWordTypes.Pictures },
					{ "picw", RtfControlWordTypes.Pictures },
					{ "pich", RtfControlWordTypes.Pictures },
					{ "picwgoal", RtfControlWordTypes.Pictures },
					{ "pichgoal", RtfControlWordTypes.Pictures },
					{ "picscalex", RtfControlWordTypes.Pictures },
					{ "picscaley", RtfControlWordTypes.Pictures },
					{ "piccropt", RtfControlWordTypes.Pictures },
					{ "piccropb", RtfControlWordTypes.Pictures },
					{ "piccropl", RtfControlWordTypes.Pictures },
					{ "piccropr", RtfControlWordTypes.Pictures },
					{ "picprop", RtfControlWordTypes.Pictures },
					{ "bin", RtfControlWordTypes.Pictures },
					#endregion Pictures
					#region Shapes
					{ "shpgrp", RtfControlWordTypes.Shapes },
					{ "shppict", RtfControlWordTypes.Shapes },
					{ "nonshppict", RtfControlWordTypes.Shapes },
					{ "shp", RtfControlWordTypes.Shapes },
					{ "shpinst", RtfControlWordTypes.Shapes },
					{ "shprslt", RtfControlWordTypes.Shapes },
					{ "shpleft", RtfControlWordTypes.Shapes },
					{ "shptop", RtfControlWordTypes.Shapes },
					{ "shpright", RtfControlWordTypes.Shapes },
					{ "shpbottom", RtfControlWordTypes.Shapes },
					{ "shplid", RtfControlWordTypes.Shapes },
					{ "shpz", RtfControlWordTypes.Shapes },
					{ "shpfhdr", RtfControlWordTypes.Shapes },
					{ "shplockanchor", RtfControlWordTypes.Shapes },
					{ "shptxt", RtfControlWordTypes.Shapes },
					{ "shpbxpage", RtfControlWordTypes.Shapes },
					{ "shpbxmargin", RtfControlWordTypes.Shapes },
					{ "shpbxcolumn", RtfControlWordTypes.Shapes },
					{ "shpbxignore", RtfControlWordTypes.Shapes },
					{ "shpbypage", RtfControlWordTypes.Shapes },
					{ "shpbymargin", RtfControlWordTypes.Shapes },
					{ "shpbypara", RtfControlWordTypes.Shapes },
					{ "shpbyignore", RtfControlWordTypes.Shapes },
					{ "shpwr", RtfControlWordTypes.Shapes },
					{ "shpwrk", RtfControlWordTypes.Shapes },
					{ "shpfblwtxt", RtfControlWordTypes.Shapes },
					{ "sp", RtfControlWordTypes.Shapes },
					{ "sn", RtfControlWordTypes.Shapes },
					{ "sv", RtfControlWordTypes.Shapes },
					#endregion Shapes
					#region Fields
					{ "field", RtfControlWordTypes.Fields },
					{ "flddirty", RtfControlWordTypes.Fields },
					{ "fldlock", RtfControlWordTypes.Fields },
					{ "fldpriv", RtfControlWordTypes.Fields },
					{ "fldinst", RtfControlWordTypes.Fields },
					{ "fldrslt", RtfControlWordTypes.Fields },
					{ "datafield", RtfControlWordTypes.Fields },
					{ "formfield", RtfControlWordTypes.Fields },
					{ "fftype", RtfControlWordTypes.Fields },
					{ "ffname", RtfControlWordTypes.Fields },
					{ "ffprot", RtfControlWordTypes.Fields },
					{ "ffrecalc", RtfControlWordTypes.Fields },
					{ "ffentrymcr", RtfControlWordTypes.Fields },
					{ "ffexitmcr", RtfControlWordTypes.Fields },
					{ "ffownhelp", RtfControlWordTypes.Fields },
					{ "ffhelptext", RtfControlWordTypes.Fields },
					{ "ffownstat", RtfControlWordTypes.Fields },
					{ "ffstattext", RtfControlWordTypes.Fields },
					{ "ffres", RtfControlWordTypes.Fields },
					{ "ffdefres", RtfControlWordTypes.Fields },
					{ "ffsize", RtfControlWordTypes.Fields },
					{ "ffhps", RtfControlWordTypes.Fields },
					{ "ffl", RtfControlWordTypes.Fields },
					{ "ffhaslistbox", RtfControlWordTypes.Fields },
					{ "fftypetxt", RtfControlWordTypes.Fields },
					{ "ffdeftext", RtfControlWordTypes.Fields },
					{ "ffformat", RtfControlWordTypes.Fields },
					{ "ffmaxlen", RtfControlWordTypes.Fields },
					#endregion Fields
					#region Bookmarks
					{ "bkmkstart", RtfControlWordTypes.Bookmarks },
					{ "bkmkend", RtfControlWordTypes.Bookmarks },
					#endregion Bookmarks
					#region Footnotes
					{ "footnote", RtfControlWordTypes.Footnotes },
					{ "ftnalt", RtfControlWordTypes.Footnotes },
					#endregion Footnotes
					#region Objects
					{ "object", RtfControlWordTypes.Objects },
					{ "objemb", RtfControlWordTypes.Objects },
					{ "objlink", RtfControlWordTypes.Objects },
					{ "objh", RtfControlWordTypes.Objects },
					{ "objw", RtfControlWordTypes.Objects },
					{ "result", RtfControlWordTypes.Objects },
					#endregion Objects
					#region PreservedInline
					{ "xmlopen", RtfControlWordTypes.PreservedInline },
					{ "atrfstart", RtfControlWordTypes.PreservedInline },
					{ "atrfend", RtfControlWordTypes.PreservedInline },
					{ "atnid", RtfControlWordTypes.PreservedInline },
					{ "atnauthor", RtfControlWordTypes.PreservedInline },
					{ "annotation", RtfControlWordTypes.PreservedInline },
					{ "atntime", RtfControlWordTypes.PreservedInline },
					{ "atnicn", RtfControlWordTypes.PreservedInline },
					{ "chatn", RtfControlWordTypes.PreservedInline },
					{ "ptablnone", RtfControlWordTypes.PreservedInline },
					{ "ptabldot", RtfControlWordTypes.PreservedInline },
					{ "ptablminus", RtfControlWordTypes.PreservedInline },
					{ "ptabluscore", RtfControlWordTypes.PreservedInline },
					{ "ptablmdot", RtfControlWordTypes.PreservedInline },
					{ "pmartabql", RtfControlWordTypes.PreservedInline },
					{ "pmartabqc", RtfControlWordTypes.PreservedInline },
					{ "pmartabqr", RtfControlWordTypes.PreservedInline },
					{ "pindtabql", RtfControlWordTypes.PreservedInline },
					{ "pindtabqc", RtfControlWordTypes.PreservedInline },
					{ "pindtabqr", RtfControlWordTypes.PreservedInline },
					{ "htmltag", RtfControlWordTypes.PreservedInline },
					{ "sslinkpictw", RtfControlWordTypes.Unknown },
					{ "sslinkpicth", RtfControlWordTypes.Unknown },
					#endregion PreservedInline
				};

		/// <summary>
		/// Scratch buffer shared by ReadToString, ReadStringInBigChunks and the \' hex path; each
		/// of them empties it after building its string, so it is empty between calls.
		/// </summary>
		private readonly StringBuilder textBuilder = new StringBuilder();

		/// <summary>
		/// Collects whitespace-only runs that NextToken dropped instead of returning as text. It
		/// keeps growing across ReadToken calls until the caller empties it.
		/// </summary>
		private readonly StringBuilder spaceCharBuilder = new StringBuilder();

		/// <summary>
		/// Set to null by Close; every read goes through it.
		/// </summary>
		private BinaryReader textReader;

		/// <summary>
		/// Token returned by the ReadToken call before the latest one, or null before the second
		/// call.
		/// </summary>
		private RtfToken previousToken;

		/// <summary>
		/// Latest token returned by ReadToken; NextToken inspects it to decide how to handle
		/// delimiter spaces and \bin payloads.
		/// </summary>
		private RtfToken currentToken;

		/// <summary>
		/// The encoding decides how PeekChar, Read and ReadChars turn bytes into characters; binary
		/// payloads are read as raw bytes regardless.
		/// </summary>
		public RtfReader(Stream stream, Encoding encoding)
		{
			textReader = new BinaryReader(stream, encoding);
		}

		/// <summary>
		/// Returns RtfToken.NullToken instead of null before the first ReadToken call, so callers
		/// can test Type without a null check.
		/// </summary>
		public RtfToken CurrentToken => currentToken ?? RtfToken.NullToken;

		/// <summary>
		/// Same null substitution as CurrentToken, for the token before the current one.
		/// </summary>
		public RtfToken PreviousToken => previousToken ?? RtfToken.NullToken;

		/// <summary>
		/// True while spaces dropped between tokens are waiting in spaceCharBuilder.
		/// </summary>
		public bool HasSpaceCharacters => spaceCharBuilder.Length > 0;

		/// <summary>
		/// True only for the token read right after a group start, e.g. the \* or \fonttbl right
		/// after '{'.
		/// </summary>
		public bool IsFirstTokenInGroup { get; private set; }

		/// <summary>
		/// Set to true by every ReadToken call and never cleared by the reader, so a caller can
		/// reset it to mark the current token as handled.
		/// </summary>
		public bool IsNewToken { get; set; }

		/// <summary>
		/// Advances one token: the old current token becomes the previous one, and the flags are
		/// recomputed from it before NextToken reads further.
		/// </summary>
		public RtfToken ReadToken()
		{
			// Cleared first, so the flag never carries over from an earlier call.
			IsFirstTokenInGroup = false;

			previousToken = currentToken;
			// The check runs on the token being replaced, so the flag describes the token about to
			// be read, not the group start itself.
			if (previousToken != null && previousToken.Type == RtfTokenType.GroupStart)
			{
				IsFirstTokenInGroup = true;
			}

			// NextToken relies on currentToken still holding the old token at this point; the
			// assignment must come after the call.
			currentToken = NextToken();

			IsNewToken = true;
			return currentToken;
		}

		/// <summary>
		/// Returns the spaces gathered since the last drain and empties the buffer, so each run is
		/// handed out once.
		/// </summary>
		public string GetSpaceCharacters()
		{
			var result = spaceCharBuilder.ToString();
			spaceCharBuilder.Length = 0;
			return result;
		}

		/// <summary>
		/// Drops the gathered spaces without returning them.
		/// </summary>
		public void ResetSpaceCharacters()
		{
			spaceCharBuilder.Length = 0;
		}

		/// <summary>
		/// Safe to call more than once; the null check turns later calls into no-ops. Closing the
		/// BinaryReader also closes the stream passed to the constructor.
		/// </summary>
		public void Close()
		{
			if (textReader != null)
			{
				textReader.Close();
				textReader = null;
			}
		}

		/// <summary>
		/// Same as Close, so the reader works in a using block.
		/// </summary>
		public void Dispose()
		{
			Close();
		}

		/// <summary>
		/// Builds the token that follows currentToken. It first strips the delimiter whitespace the
		/// previous token allows, then loops until a branch produces a token. Whitespace-only text
		/// does not end the loop; it goes to spaceCharBuilder and the next character is examined
		/// instead.
		/// </summary>
		private RtfToken NextToken()
		{
			RtfToken token = null;
			int ch;
			// A \bin word means raw bytes follow, so the normal whitespace skipping would eat
			// payload bytes that look like \r, \n, \t or NUL.
			var binWordToken = currentToken as RtfControlWordToken;
			if (binWordToken != null && binWordToken.Key == "bin")
			{
				// Only the single delimiter space after the parameter is skipped, because the
				// data that follows may itself start with whitespace or NUL bytes.
				ch = textReader.PeekChar();
				if (ch == ' ')
				{
					textReader.Read();
				}
			}
			else
			{
				ch = SkipWhitespaces(!IsCharacterToken(currentToken), true);
			}

			while (token == null)
			{
				var controlWordToken = currentToken as RtfControlWordToken;
				// The parameter of \bin is the byte count; a missing parameter gives 0 and so an
				// empty payload. On the next call currentToken is the binary token, so this branch
				// does not repeat.
				if (controlWordToken != null && controlWordToken.Key == "bin")
				{
					token = new RtfBinaryDataToken(ReadBinaryData(controlWordToken.NumericParameter.GetValueOrDefault()));
					break;
				}

				// ch is only peeked here; each branch consumes the characters it uses itself.
				switch (ch)
				{
					// Each branch that sets token uses continue instead of break, because break
					// would only leave the switch; continue goes back to the while test, which
					// ends the loop now that token is set.
					case Eof:
						token = new RtfEofToken();
						continue;

					case ';':
						textReader.Read();
						token = new RtfSeparatorToken();
						continue;

					case '{':
						textReader.Read();
						token = new RtfGroupStartToken();
						continue;

					case '}':
						textReader.Read();
						token = new RtfGroupEndToken();
						continue;

					// The backslash is left unread because GetControlWordOrSymbolToken consumes it
					// itself.
					case '\\':
						token = GetControlWordOrSymbolToken();
						continue;

					default:
						var isCharacterToken = false;
						if (currentToken != null)
						{
							switch (currentToken.Type)
							{
								case RtfTokenType.ControlSymbol:
								case RtfTokenType.Separator:
									isCharacterToken = true;
									break;
								case RtfTokenType.ControlWord:
									if (((RtfControlWordToken)currentToken).Key == "u" || ch == ' ')
									{
										isCharacterToken = true;
									}

									break;
							}
						}

						// Character text is returned as read, leading spaces included, e.g. "\par
						// Hello" gives the text "  Hello" once the delimiter space is gone.
						if (isCharacterToken)
						{
							token = new RtfTextToken(ReadText());
						}
						else
						{
							// Otherwise a run that is only spaces is not a token. For "{ \r\n  \b"
							// the first space, \r and \n are skipped, "  " goes to
							// spaceCharBuilder, and the loop continues at the backslash.
							var text = ReadText();
							if (!String.IsNullOrEmpty(text.TrimStart(' ')))
							{
								token = new RtfTextToken(text);
							}
							else
							{
								spaceCharBuilder.Append(text);
								// Only \r, \n, \t and NUL are skipped here, so any further spaces
								// are read again on the next pass and appended as well.
								ch = SkipWhitespaces(false, false);
							}
						}
						break;
				}
			}

			return token;
		}

		/// <summary>
		/// Reads up to count raw bytes through the BinaryReader, bypassing the text encoding. A
		/// count of 0 or less gives an empty array. Reads stop early when the stream returns no
		/// more bytes, so the result can be shorter than count.
		/// </summary>
		private byte[] ReadBinaryData(int count)
		{
			if (count <= 0)
			{
				return new byte[0];
			}

			using (var buffer = new MemoryStream())
			{
				var remaining = count;
				while (remaining > 0)
				{
					// At most 81920 bytes are requested per call, so a large \bin parameter does
					// not make ReadBytes allocate one array of that size up front.
					var chunk = textReader.ReadBytes(Math.Min(remaining, 81920));
					if (chunk.Length == 0)
					{
						break;
					}

					buffer.Write(chunk, 0, chunk.Length);
					remaining -= chunk.Length;
				}

				return buffer.ToArray();
			}
		}

		/// <summary>
		/// Tells NextToken whether the token just read can be followed directly by text content.
		/// After these tokens spaces are content, not a delimiter, so NextToken keeps them. A null
		/// token, i.e. the start of input, counts as not character-like.
		/// </summary>
		private static bool IsCharacterToken(RtfToken token)
		{
			if (token != null)
			{
				switch (token.Type)
				{
					case RtfTokenType.ControlSymbol:
					case RtfTokenType.Text:
					case RtfTokenType.Separator:
					case RtfTokenType.GroupEnd:
						return true;
					case RtfTokenType.ControlWord:
						if (((RtfControlWordToken)token).Key == "u")
						{
							return true;
						}

						break;
				}
			}

			return false;
		}

		/// <summary>
		/// Parses a string of hex digits with the invariant culture; any string TryParse rejects,
		/// including one holding a NUL or end-of-input character, yields fallbackValue.
		/// </summary>
		private static int ConvertHexadecimalString(string str, int fallbackValue = 0)
		{
			int value;
			return Int32.TryParse(str, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out value) ? value : fallbackValue;
		}

		/// <summary>
		/// Called with the backslash still unread. A non-letter after it makes a control symbol or
		/// an escaped character; a letter starts a control word.
		/// </summary>
		private RtfToken GetControlWordOrSymbolToken()
		{
			textReader.Read();
			var ch = textReader.PeekChar();
			// At end of input ch is -1 and the cast makes a non-letter, so it takes the symbol
			// path.
			if (!Char.IsLetter((Char)ch))
			{
				ch = textReader.Read();
				switch (ch)
				{
					// \* marks an ignorable destination. The whitespace between it and the next
					// backslash is skipped: one space plus any \r, \n, \t or NUL. The control word
					// that follows is then returned as an IgnorableDestination token.
					case '*':
						SkipWhitespaces(true);
						ch = textReader.Read();
						if (ch != '\\')
						{
							throw new InvalidOperationException("Destinations, based on RTF Specification, must be preceded by the control symbol \\* (backslash asterisk)");
						}
						return GetControlWordToken(RtfTokenType.IgnorableDestination);

					// Escaped special characters become literal text tokens, e.g. "\{" gives the
					// text "{".
					case ';':
					case '\\':
					case '{':
					case '}':
						return new RtfTextToken(((Char)ch).ToString());

					// \~ becomes a plain space text token.
					case '~':
						return new RtfTextToken(" ");

					// The digits after \# become text, e.g. "\#12" gives "12"; with no digits the
					// text is empty.
					case '#':
						return new RtfTextToken(ReadNumber()?.ToString() ?? string.Empty);

					default:
						var chString = ((Char)ch).ToString();
						int? numVal = null;
						// \' carries exactly two hex digits, read without checking them. For
						// "\'e9" numVal becomes 0xE9, i.e. 233; digits that do not parse give 0
						// through the fallback.
						if (chString == "'")
						{
							textBuilder.Append((Char)textReader.Read());
							textBuilder.Append((Char)textReader.Read());
							numVal = ConvertHexadecimalString(textBuilder.ToString());
							textBuilder.Length = 0;
						}
						return new RtfControlSymbolToken(chString, numVal);
				}
			}

			return GetControlWordToken(RtfTokenType.ControlWord);
		}

		/// <summary>
		/// Reads the letters of the control word, looks up its category, then reads an optional
		/// signed numeric parameter. Only the parameter is consumed after the name; the delimiter
		/// space is left for the next NextToken call to skip.
		/// </summary>
		private RtfToken GetControlWordToken(RtfTokenType tokenType)
		{
			var controlWord = ReadToString(c => Char.IsLetter((Char)c), false);
			RtfControlWordTypes wordType;
			if (!controlWordTypes.TryGetValue(controlWord, out wordType))
			{
				wordType = RtfControlWordTypes.NotSupported;
			}

			var value = ReadNumber();
			if (controlWord == "u" && value.HasValue && value.Value < 0)
			{
				value = value + 65536;
			}

			// The same reading is used for both token kinds; only the class created differs.
			return tokenType == RtfTokenType.ControlWord ? (RtfToken)new RtfControlWordToken(wordType, controlWord, value) : new RtfIgnorableDestinationToken(wordType, controlWord, value);
		}

		/// <summary>
		/// Returns null without consuming anything unless the next character is a digit or '-'.
		/// </summary>
		private int? ReadNumber()
		{
			var ch = textReader.PeekChar();
			if (Char.IsDigit((Char)ch) || ch == '-')
			{
				// Digits and minus signs are taken in any order. Convert.ToInt32 throws
				// FormatException on text such as "-" or "5-", and OverflowException on values
				// beyond the Int32 range.
				return Convert.ToInt32(ReadToString(c => Char.IsDigit((Char)c) || c == '-', false), CultureInfo.InvariantCulture);
			}

			return null;
		}

		/// <summary>
		/// Reads a text run up to the next backslash, brace, semicolon or end of input. \r, \n, \t
		/// and NUL inside the run are dropped, so "ab\r\ncd;" gives "abcd".
		/// </summary>
		private string ReadText() => ReadToString(c => c != '\\' && c != '}' && c != '{' && c != ';' && c != Eof, true);

		/// <summary>
		/// Expects an opening double quote; if the first character read is anything else, that
		/// character is consumed and the result is empty.
		/// </summary>
		private string ReadQuotedText()
		{
			if (textReader.Read() != '\"')
			{
				return string.Empty;
			}

			// Reads up to the closing quote, or to end of input, since c >= 0 fails on -1.
			var content = ReadToString(c => c != '\"' && c >= 0, false);
			// Consumes the closing quote, so the next read starts after it.
			textReader.Read();
			return content;
		}

		/// <summary>
		/// Reads characters while checkFunction accepts the peeked one and returns them as a
		/// string, leaving the first rejected character unread. With skipWhitespaces true, \r, \n,
		/// \t and NUL after each accepted character are dropped; spaces are kept.
		/// </summary>
		private string ReadToString(Func<int, Boolean> checkFunction, Boolean skipWhitespaces)
		{
			var ch = textReader.PeekChar();
			while (checkFunction(ch))
			{
				ch = textReader.Read();
				textBuilder.Append((Char)ch);
				if (skipWhitespaces)
				{
					SkipWhitespaces(false);
				}

				// Once a run passes 100 characters, later characters are read in blocks of 1000
				// where the stream allows, and the per-character loop resumes when that stops.
				if (textBuilder.Length > 100)
				{
					// It is going to take a while, optimize:
					ReadStringInBigChunks(checkFunction);
				}
				ch = textReader.PeekChar();
			}

			// textBuilder is emptied before returning, so the next caller starts with an empty
			// buffer.
			var wholeString = textBuilder.ToString();
			textBuilder.Length = 0;
			return wholeString;
		}

		/// <summary>
		/// Only runs on seekable streams, because a block containing a rejected character must be
		/// undone by moving the stream position back. Whole blocks that pass are appended and the
		/// loop keeps going; the first failing block is rolled back and left to ReadToString's
		/// one-character loop.
		/// </summary>
		private void ReadStringInBigChunks(Func<int, Boolean> checkFunction)
		{
			while (textReader.BaseStream.CanSeek)
			{
				var pos = textReader.BaseStream.Position;
				var chars = textReader.ReadChars(1000);
				// All tests each character as an int, so end of input (-1) never appears inside a
				// block; a short final block is accepted whole.
				if (!chars.All(ch => checkFunction(ch)))
				{
					textReader.BaseStream.Position = pos; // Step back
					break;
				}

				// \r, \n, \t and NUL are removed from the block whatever skipWhitespaces flag
				// ReadToString was called with.
				textBuilder.Append((chars.Where(ch => !IsSkippableWhiteSpace(ch, false, false))).ToArray());

				// Without this stop, ReadChars at the end of the stream returns an empty array,
				// All on it is true, and the loop would never end.
				if (textReader.BaseStream.Position >= textReader.BaseStream.Length)
				{
					break; // END
				}
			}
		}

		/// <summary>
		/// Consumes skippable whitespace and returns the first character it leaves unread (peeked),
		/// or -1 at the end. spaceCharFound and nonSpaceFound carry what has been skipped so far
		/// into IsSkippableWhiteSpace, so at most one space is consumed per call.
		/// </summary>
		private int SkipWhitespaces(bool skipFirstSpaceChar, bool skipSpaceIfItsNotFirstWhitespace = false)
		{
			var spaceCharFound = false;
			var nonSpaceFound = false;
			var ch = textReader.PeekChar();
			while (IsSkippableWhiteSpace(ch, skipFirstSpaceChar, skipSpaceIfItsNotFirstWhitespace, spaceCharFound, nonSpaceFound))
			{
				// A space can only get past IsSkippableWhiteSpace when skipFirstSpaceChar is set,
				// so this records that the one allowed space is used up.
				if (skipFirstSpaceChar && ch == ' ')
				{
					spaceCharFound = true;
				}
				else
				{
					nonSpaceFound = true;
				}

				textReader.Read();
				ch = textReader.PeekChar();
			}

			return ch;
		}

		/// <summary>
		/// \r, \n, \t and NUL are always skippable. A space is skippable only when
		/// skipFirstSpaceChar is set and no space has been skipped yet. With
		/// skipSpaceIfItsNotFirstWhitespace set, it also has to come before any other whitespace:
		/// for " \n" both go, for "\n " only the line break goes.
		/// </summary>
		private static Boolean IsSkippableWhiteSpace(Int32 ch, Boolean skipFirstSpaceChar, Boolean skipSpaceIfItsNotFirstWhitespace, Boolean spaceCharFound = false, Boolean nonSpaceFound = false)
		{
			if (ch == '\r' || ch == '\n' || ch == '\t' || ch == '\0')
			{
				return true;
			}

			if (ch == ' ' && skipFirstSpaceChar && !spaceCharFound)
			{
				// Return whether or not space should be skipped:
				return skipSpaceIfItsNotFirstWhitespace == false || nonSpaceFound == false;
			}

			return false;
		}
	}
}
