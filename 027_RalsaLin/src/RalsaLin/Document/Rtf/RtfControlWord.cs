/*
 * Holds the RTF control-word names as `const` strings, written without the leading backslash and
 * without any numeric parameter. For example, `\fs24` is matched by comparing the name part, "fs",
 * with `Fs` and reading 24 as its parameter. Because every member is a compile-time constant, the
 * names can serve as `case` labels in a `switch` over a parsed word. Such a switch compares
 * strings ordinally and case-sensitively. That is why mixed-case values such as "trwWidth" and
 * "clNoWrap" must keep their exact casing.
 */
using System.Collections.Generic;

namespace RalsaLin.Document.Rtf
{
	internal static class RtfControlWord
	{
		/// <summary>
		/// A mixed group of words, placed ahead of the header words. Htmlrtf and htmltag are the
		/// RTF words used when HTML is carried inside RTF. Upr and ud are the RTF pair that wraps a
		/// Unicode alternative of a run.
		/// </summary>
		public const string Insrsid = "insrsid";
		public const string Upr = "upr";
		public const string Ud = "ud";
		public const string Rs = "rs";
		public const string Ch = "ch";
		public const string Img = "img";
		public const string Hl = "hl";
		public const string Htmlrtf = "htmlrtf";
		public const string Htmltag = "htmltag";
		/// <summary>
		/// Words that open the document header. For example, `{\rtf1\ansi\ansicpg1252\deff0` names
		/// the RTF version, the character set, the code page and the default font index, in that
		/// order.
		/// </summary>
		public const string Rtf = "rtf";
		public const string Ansi = "ansi";
		public const string Ansicpg = "ansicpg";
		public const string Deff = "deff";
		public const string Deflang = "deflang";
		public const string Deflangfe = "deflangfe";
		public const string U = "u";
		public const string Uc = "uc";
		/// <summary>
		/// Font-table destination and its entry words. The flo/fhi/fdb/fbi major and minor words
		/// tag an entry as a theme font for low-ANSI, high-ANSI, East Asian or complex-script text.
		/// </summary>
		public const string Fonttbl = "fonttbl";
		public const string Fnil = "fnil";
		public const string Fcharset = "fcharset";
		public const string Flomajor = "flomajor";
		public const string Fhimajor = "fhimajor";
		public const string Fdbmajor = "fdbmajor";
		public const string Fbimajor = "fbimajor";
		public const string Flominor = "flominor";
		public const string Fhiminor = "fhiminor";
		public const string Fdbminor = "fdbminor";
		public const string Fbiminor = "fbiminor";
		/// <summary>
		/// Color-table words. Each entry is a red/green/blue triple ended by a semicolon, and
		/// colour words elsewhere refer to entries by index. In
		/// `{\colortbl;\red255\green0\blue0;}`, index 0 is the empty automatic entry and index 1 is
		/// red.
		/// </summary>
		public const string Colortbl = "colortbl";
		public const string Red = "red";
		public const string Green = "green";
		public const string Blue = "blue";
		/// <summary>
		/// Stylesheet destination and the words a style entry uses to name its base style, its next
		/// style and its linked style, and to carry its UI flags.
		/// </summary>
		public const string Stylesheet = "stylesheet";
		public const string Sbasedon = "sbasedon";
		public const string Snext = "snext";
		public const string Slink = "slink";
		public const string Sqformat = "sqformat";
		public const string Spriority = "spriority";
		public const string Slocked = "slocked";
		public const string Additive = "additive";
		/// <summary>
		/// List-table words. Each list defines up to nine levels, and each level carries its number
		/// format, alignment, start value and level text. Paragraphs do not name a list directly;
		/// they go through the override table.
		/// </summary>
		public const string Listtable = "listtable";
		public const string Listpicture = "listpicture";
		public const string List = "list";
		public const string Listhybrid = "listhybrid";
		public const string Listname = "listname";
		public const string Listid = "listid";
		public const string Listlevel = "listlevel";
		public const string Levelnfc = "levelnfc";
		public const string Levelnfcn = "levelnfcn";
		public const string Leveljc = "leveljc";
		public const string Leveljcn = "leveljcn";
		public const string Levelindent = "levelindent";
		public const string Levelspace = "levelspace";
		public const string Levelstartat = "levelstartat";
		public const string Levelnorestart = "levelnorestart";
		public const string Levelfollow = "levelfollow";
		public const string Levellegal = "levellegal";
		public const string Leveltext = "leveltext";
		public const string Levelnumbers = "levelnumbers";
		public const string Levelpicture = "levelpicture";
		/// <summary>
		/// List-override table words. An override maps a list id to the number that paragraphs
		/// later cite with `\ls`, optionally with per-level overrides via lfolevel.
		/// </summary>
		public const string Listoverridetable = "listoverridetable";
		public const string Listoverride = "listoverride";
		public const string Listoverridecount = "listoverridecount";
		public const string Lfolevel = "lfolevel";
		/// <summary>
		/// Info-group destinations holding document metadata as text. TagOperator carries the
		/// prefix because `operator` is a reserved word in C#, which also applies to TagObject
		/// further down.
		/// </summary>
		public const string Info = "info";
		public const string Title = "title";
		public const string Subject = "subject";
		public const string Author = "author";
		public const string Manager = "manager";
		public const string Company = "company";
		public const string TagOperator = "operator";
		public const string Category = "category";
		public const string Keywords = "keywords";
		public const string Comment = "comment";
		public const string Hlinkbase = "hlinkbase";
		/// <summary>
		/// Creation, revision and print time groups. Their parts arrive as separate words, so
		/// `{\creatim\yr2020\mo5\dy1\hr9\min30}` has to be assembled piece by piece. Sec may be
		/// absent.
		/// </summary>
		public const string Creatim = "creatim";
		public const string Revtim = "revtim";
		public const string Printim = "printim";
		public const string Passwordhash = "passwordhash";
		public const string Yr = "yr";
		public const string Mo = "mo";
		public const string Dy = "dy";
		public const string Hr = "hr";
		public const string Min = "min";
		public const string Sec = "sec";
		/// <summary>
		/// Document-wide formatting. Page sizes and margins are in twips, 1440 per inch, so
		/// `\paperw12240\paperh15840` describes an 8.5 by 11 inch page.
		/// </summary>
		public const string Hyphauto = "hyphauto";
		public const string Hyphcaps = "hyphcaps";
		public const string Hyphconsec = "hyphconsec";
		public const string Hyphhotz = "hyphhotz";
		public const string Viewkind = "viewkind";
		public const string Widowctrl = "widowctrl";
		public const string Paperw = "paperw";
		public const string Paperh = "paperh";
		public const string Landscape = "landscape";
		public const string Margl = "margl";
		public const string Margr = "margr";
		public const string Margt = "margt";
		public const string Margb = "margb";
		public const string Gutter = "gutter";
		public const string Gutterprl = "gutterprl";
		public const string Spltpgpar = "spltpgpar";
		public const string Expshrtn = "expshrtn";
		/// <summary>
		/// Document protection words: which kinds of editing are protected, and whether the
		/// protection and style locking are enforced.
		/// </summary>
		public const string Revprot = "revprot";
		public const string Annotprot = "annotprot";
		public const string Formprot = "formprot";
		public const string Readprot = "readprot";
		public const string Enforceprot = "enforceprot";
		public const string Protlevel = "protlevel";
		public const string Stylelock = "stylelock";
		public const string Stylelockenforced = "stylelockenforced";
		public const string Viewbksp = "viewbksp";
		public const string Background = "background";
		/// <summary>
		/// Document-level footnote and endnote settings: placement, start number, restart rule and
		/// numbering style. Words with an "a" prefix set the endnote counterpart of the footnote
		/// word without it.
		/// </summary>
		public const string Endnotes = "endnotes";
		public const string Enddoc = "enddoc";
		public const string Ftntj = "ftntj";
		public const string Ftnbj = "ftnbj";
		public const string Aendnotes = "aendnotes";
		public const string Aenddoc = "aenddoc";
		public const string Aftnbj = "aftnbj";
		public const string Aftntj = "aftntj";
		public const string Ftnstart = "ftnstart";
		public const string Aftnstart = "aftnstart";
		public const string Ftnrstpg = "ftnrstpg";
		public const string Ftnrestart = "ftnrestart";
		public const string Ftnrstcont = "ftnrstcont";
		public const string Aftnrestart = "aftnrestart";
		public const string Aftnrstcont = "aftnrstcont";
		/// <summary>
		/// Footnote numbering styles: arabic, lower/upper alphabetic, lower/upper roman, chicago
		/// symbols, and circled numbers.
		/// </summary>
		public const string Ftnnar = "ftnnar";
		public const string Ftnnalc = "ftnnalc";
		public const string Ftnnauc = "ftnnauc";
		public const string Ftnnrlc = "ftnnrlc";
		public const string Ftnnruc = "ftnnruc";
		public const string Ftnnchi = "ftnnchi";
		public const string Ftnncnum = "ftnncnum";
		public const string Aftnnar = "aftnnar";
		public const string Aftnnalc = "aftnnalc";
		public const string Aftnnauc = "aftnnauc";
		public const string Aftnnrlc = "aftnnrlc";
		public const string Aftnnruc = "aftnnruc";
		public const string Aftnnchi = "aftnnchi";
		public const string Aftnncnum = "aftnncnum";
		/// <summary>
		/// `\sectd` resets section properties to their defaults and `\sect` ends a section. Section
		/// properties should therefore be applied after any `\sectd` in the same section.
		/// </summary>
		public const string Sectd = "sectd";
		public const string Sect = "sect";
		public const string Facingp = "facingp";
		public const string Titlepg = "titlepg";
		/// <summary>
		/// Section break kind and page-number format. The per-section page size and margins are in
		/// twips, as at document level, and `\psz` selects a paper size.
		/// </summary>
		public const string Sbknone = "sbknone";
		public const string Sbkpage = "sbkpage";
		public const string Sbkeven = "sbkeven";
		public const string Sbkodd = "sbkodd";
		public const string Pgnstarts = "pgnstarts";
		public const string Pgndec = "pgndec";
		public const string Pgnucrm = "pgnucrm";
		public const string Pgnlcrm = "pgnlcrm";
		public const string Pgnucltr = "pgnucltr";
		public const string Pgnlcltr = "pgnlcltr";
		public const string Pgwsxn = "pgwsxn";
		public const string Pghsxn = "pghsxn";
		public const string Lndscpsxn = "lndscpsxn";
		public const string Psz = "psz";
		public const string Pgbrdrt = "pgbrdrt";
		public const string Pgbrdrl = "pgbrdrl";
		public const string Pgbrdrb = "pgbrdrb";
		public const string Pgbrdrr = "pgbrdrr";
		public const string Marglsxn = "marglsxn";
		public const string Margrsxn = "margrsxn";
		public const string Margtsxn = "margtsxn";
		public const string Margbsxn = "margbsxn";
		public const string Guttersxn = "guttersxn";
		/// <summary>
		/// Header and footer offsets from the page edge, in twips, followed by the line-numbering
		/// and column words. `\cols2\colsx720` means two columns with a 720-twip (half-inch) gap.
		/// </summary>
		public const string Headery = "headery";
		public const string Footery = "footery";
		public const string Linemod = "linemod";
		public const string Linex = "linex";
		public const string Linestarts = "linestarts";
		public const string Linerestart = "linerestart";
		public const string Lineppage = "lineppage";
		public const string Linecont = "linecont";
		public const string Cols = "cols";
		public const string Colsx = "colsx";
		public const string Linebetcol = "linebetcol";
		public const string Colno = "colno";
		public const string Colsr = "colsr";
		public const string Colw = "colw";
		/// <summary>
		/// Section-level copies of the document footnote and endnote words; the leading "s" marks
		/// the section scope.
		/// </summary>
		public const string Sftntj = "sftntj";
		public const string Sftnbj = "sftnbj";
		public const string Sftnstart = "sftnstart";
		public const string Saftnstart = "saftnstart";
		public const string Sftnrstpg = "sftnrstpg";
		public const string Sftnrestart = "sftnrestart";
		public const string Sftnrstcont = "sftnrstcont";
		public const string Saftnrestart = "saftnrestart";
		public const string Saftnrstcont = "saftnrstcont";
		public const string Sftnnar = "sftnnar";
		public const string Sftnnalc = "sftnnalc";
		public const string Sftnnauc = "sftnnauc";
		public const string Sftnnrlc = "sftnnrlc";
		public const string Sftnnruc = "sftnnruc";
		public const string Sftnnchi = "sftnnchi";
		public const string Sftnncnum = "sftnncnum";
		public const string Saftnnar = "saftnnar";
		public const string Saftnnalc = "saftnnalc";
		public const string Saftnnauc = "saftnnauc";
		public const string Saftnnrlc = "saftnnrlc";
		public const string Saftnnruc = "saftnnruc";
		public const string Saftnnchi = "saftnnchi";
		public const string Saftnncnum = "saftnncnum";
		/// <summary>
		/// Header and footer destinations. The l/r/f suffixes select the left-page, right-page and
		/// first-page variants, which matter only when facing pages or a title page are on.
		/// </summary>
		public const string Header = "header";
		public const string Headerl = "headerl";
		public const string Headerr = "headerr";
		public const string Headerf = "headerf";
		public const string Footer = "footer";
		public const string Footerl = "footerl";
		public const string Footerr = "footerr";
		public const string Footerf = "footerf";
		/// <summary>
		/// Paragraph basics. `\pard` resets paragraph properties and `\par` ends a paragraph.
		/// `\intbl` and `\itap` mark the table nesting depth; `\itap0` means the paragraph is
		/// outside any table and `\itap2` places it in a nested table.
		/// </summary>
		public const string S = "s";
		public const string Pard = "pard";
		public const string Intbl = "intbl";
		public const string Itap = "itap";
		public const string Par = "par";
		/// <summary>
		/// Paragraph alignment: left, centre, right, justified.
		/// </summary>
		public const string Ql = "ql";
		public const string Qc = "qc";
		public const string Qr = "qr";
		public const string Qj = "qj";
		public const string Outlinelevel = "outlinelevel";
		/// <summary>
		/// Indents in twips. Fi is the first-line indent relative to the left indent, so
		/// `\li720\fi-360` gives a hanging indent whose first line starts at 360 twips. The cu*
		/// forms give the same indents in character units.
		/// </summary>
		public const string Li = "li";
		public const string Lin = "lin";
		public const string Culi = "culi";
		public const string Ri = "ri";
		public const string Rin = "rin";
		public const string Curi = "curi";
		public const string Fi = "fi";
		public const string Cufi = "cufi";
		public const string Indmirror = "indmirror";
		/// <summary>
		/// Space before and after a paragraph in twips, and line spacing. With `\slmult1`, `\sl` is
		/// a multiple of 240 (`\sl360` is 1.5 lines). Without it, a positive value is a minimum and
		/// a negative one an exact height.
		/// </summary>
		public const string Sb = "sb";
		public const string Lisb = "lisb";
		public const string Sa = "sa";
		public const string Lisa = "lisa";
		public const string Sl = "sl";
		public const string Slmult = "slmult";
		public const string Contextualspace = "contextualspace";
		/// <summary>
		/// Pagination, direction and hyphenation flags that apply to a single paragraph.
		/// </summary>
		public const string Keepn = "keepn";
		public const string Keep = "keep";
		public const string Pagebb = "pagebb";
		public const string Widctlpar = "widctlpar";
		public const string Nowidctlpar = "nowidctlpar";
		public const string Rtlpar = "rtlpar";
		public const string Ltrpar = "ltrpar";
		public const string Hyphpar = "hyphpar";
		/// <summary>
		/// Shading and pattern colour, then the conditional table-style words that choose which
		/// rows, columns, bands or corner cells a style block applies to.
		/// </summary>
		public const string Shading = "shading";
		public const string Cbpat = "cbpat";
		public const string Tscfirstrow = "tscfirstrow";
		public const string Tsclastrow = "tsclastrow";
		public const string Tscfirstcol = "tscfirstcol";
		public const string Tsclastcol = "tsclastcol";
		public const string Tscbandhorzodd = "tscbandhorzodd";
		public const string Tscbandhorzeven = "tscbandhorzeven";
		public const string Tscbandvertodd = "tscbandvertodd";
		public const string Tscbandverteven = "tscbandverteven";
		public const string Tscnwcell = "tscnwcell";
		public const string Tscnecell = "tscnecell";
		public const string Tscswcell = "tscswcell";
		public const string Tscsecell = "tscsecell";
		public const string Yts = "yts";
		/// <summary>
		/// Paragraph border sides; brdrbtw is the border between grouped paragraphs, and box
		/// applies to all four sides. A side word is followed by a border style, width and colour.
		/// </summary>
		public const string Brdrt = "brdrt";
		public const string Brdrb = "brdrb";
		public const string Brdrl = "brdrl";
		public const string Brdrr = "brdrr";
		public const string Brdrbtw = "brdrbtw";
		public const string Brdrbar = "brdrbar";
		public const string Box = "box";
		/// <summary>
		/// Tab definitions. Kind and leader words come before `\tx`, which gives the stop position
		/// in twips, so `\tqr\tldot\tx8640` is a right-aligned dotted tab at six inches. `\tb`
		/// gives a bar tab's position.
		/// </summary>
		public const string Tqr = "tqr";
		public const string Tqc = "tqc";
		public const string Tqdec = "tqdec";
		public const string Tldot = "tldot";
		public const string Tlhyph = "tlhyph";
		public const string Tlul = "tlul";
		public const string Tx = "tx";
		public const string Tb = "tb";
		/// <summary>
		/// Border styling shared by paragraph, table, cell and page borders. `\brdrcf` indexes the
		/// colour table, `\brdrw` is a width in twips, and the remaining words pick the line style.
		/// </summary>
		public const string Brdrcf = "brdrcf";
		public const string Brdrw = "brdrw";
		public const string Brdrnone = "brdrnone";
		public const string Brdrs = "brdrs";
		public const string Brdrdb = "brdrdb";
		public const string Brdrtriple = "brdrtriple";
		public const string Brdrdot = "brdrdot";
		public const string Brdrdash = "brdrdash";
		public const string Brdrdashsm = "brdrdashsm";
		public const string Brdrdashd = "brdrdashd";
		public const string Brdrdashdd = "brdrdashdd";
		public const string Brdrwavy = "brdrwavy";
		public const string Brdrwavydb = "brdrwavydb";
		public const string Brdroutset = "brdroutset";
		public const string Brdrdashdotstr = "brdrdashdotstr";
		public const string Brdremboss = "brdremboss";
		public const string Brdrengrave = "brdrengrave";
		public const string Brdrinset = "brdrinset";
		public const string Brdrthtnsg = "brdrthtnsg";
		public const string Brdrtnthsg = "brdrtnthsg";
		public const string Brdrtnthtnsg = "brdrtnthtnsg";
		public const string Brdrthtnmg = "brdrthtnmg";
		public const string Brdrtnthmg = "brdrtnthmg";
		public const string Brdrtnthtnmg = "brdrtnthtnmg";
		public const string Brdrthtnlg = "brdrthtnlg";
		public const string Brdrtnthlg = "brdrtnthlg";
		public const string Brdrtnthtnlg = "brdrtnthtnlg";
		/// <summary>
		/// `\ls` cites an entry of the list-override table and `\ilvl` picks its level, from 0 to
		/// 8. Listtext is a group that holds the number already rendered as plain text.
		/// </summary>
		public const string Ls = "ls";
		public const string Ilvl = "ilvl";
		public const string Listtext = "listtext";
		/// <summary>
		/// Older paragraph-numbering words. The pn destination carries its level, number style,
		/// start value, the text before and after the number, and character formatting for the
		/// number.
		/// </summary>
		public const string Pn = "pn";
		public const string Pntext = "pntext";
		public const string Pnlvl = "pnlvl";
		public const string Pnlvlblt = "pnlvlblt";
		public const string Pnlvlbody = "pnlvlbody";
		public const string Pndec = "pndec";
		public const string Pnucltr = "pnucltr";
		public const string Pnlcltr = "pnlcltr";
		public const string Pnucrm = "pnucrm";
		public const string Pnlcrm = "pnlcrm";
		public const string Pnindent = "pnindent";
		public const string Pnstart = "pnstart";
		public const string Pntxta = "pntxta";
		public const string Pntxtb = "pntxtb";
		public const string Pnqc = "pnqc";
		public const string Pnql = "pnql";
		public const string Pnqr = "pnqr";
		public const string Pnf = "pnf";
		public const string Pnfs = "pnfs";
		public const string Pncf = "pncf";
		public const string Pnb = "pnb";
		public const string Pni = "pni";
		public const string Pncaps = "pncaps";
		public const string Pnscaps = "pnscaps";
		public const string Pnstrike = "pnstrike";
		public const string Pnulnone = "pnulnone";
		public const string Pnul = "pnul";
		public const string Pnuldb = "pnuldb";
		public const string Pnuld = "pnuld";
		public const string Pnuldash = "pnuldash";
		public const string Pnuldashd = "pnuldashd";
		public const string Pnuldashdd = "pnuldashdd";
		public const string Pnulwave = "pnulwave";
		public const string Pnulw = "pnulw";
		/// <summary>
		/// Table style reference and the look flags that turn header rows, last row, first and last
		/// columns, and banding on or off.
		/// </summary>
		public const string Ts = "ts";
		public const string Tbllkhdrrows = "tbllkhdrrows";
		public const string Tbllklastrow = "tbllklastrow";
		public const string Tbllkhdrcols = "tbllkhdrcols";
		public const string Tbllklastcol = "tbllklastcol";
		public const string Tbllknorowband = "tbllknorowband";
		public const string Tbllknocolband = "tbllknocolband";
		/// <summary>
		/// Preferred row width with its unit, row alignment and the table indent. The width words
		/// work in pairs: `\trftsWidth` gives the unit for `\trwWidth`, as the pad and spacing
		/// f-words do for their values.
		/// </summary>
		public const string TrwWidth = "trwWidth";
		public const string TrftsWidth = "trftsWidth";
		public const string Trql = "trql";
		public const string Trqc = "trqc";
		public const string Trqr = "trqr";
		public const string Tblind = "tblind";
		public const string Tblindtype = "tblindtype";
		/// <summary>
		/// Row shading and borders. The h and v words are the inside horizontal and vertical
		/// borders.
		/// </summary>
		public const string Trcbpat = "trcbpat";
		public const string Trbrdrt = "trbrdrt";
		public const string Trbrdrl = "trbrdrl";
		public const string Trbrdrb = "trbrdrb";
		public const string Trbrdrr = "trbrdrr";
		public const string Trbrdrh = "trbrdrh";
		public const string Trbrdrv = "trbrdrv";
		/// <summary>
		/// Default cell padding and spacing per side. Each trpadd/trspd value has a matching f-word
		/// giving its unit, so both must be read to interpret the number.
		/// </summary>
		public const string Trpaddl = "trpaddl";
		public const string Trpaddr = "trpaddr";
		public const string Trpaddt = "trpaddt";
		public const string Trpaddb = "trpaddb";
		public const string Trpaddfl = "trpaddfl";
		public const string Trpaddfr = "trpaddfr";
		public const string Trpaddft = "trpaddft";
		public const string Trpaddfb = "trpaddfb";
		public const string Trspdl = "trspdl";
		public const string Trspdr = "trspdr";
		public const string Trspdt = "trspdt";
		public const string Trspdb = "trspdb";
		public const string Trspdfl = "trspdfl";
		public const string Trspdfr = "trspdfr";
		public const string Trspdft = "trspdft";
		public const string Trspdfb = "trspdfb";
		/// <summary>
		/// Row autofit and nested-table property groups; nonesttables holds the fallback for
		/// readers without nested-table support.
		/// </summary>
		public const string Trautofit = "trautofit";
		public const string Nesttableprops = "nesttableprops";
		public const string Nonesttables = "nonesttables";
		/// <summary>
		/// Floating-table positioning. The tpv and tph words choose the vertical and horizontal
		/// anchors, the tposy and tposx families place the table, and the tdfrmtxt words give the
		/// distance to surrounding text.
		/// </summary>
		public const string Tscbandsh = "tscbandsh";
		public const string Tscbandsv = "tscbandsv";
		public const string Tpvmrg = "tpvmrg";
		public const string Tpvpg = "tpvpg";
		public const string Tpvpara = "tpvpara";
		public const string Tposyt = "tposyt";
		public const string Tposyc = "tposyc";
		public const string Tposyb = "tposyb";
		public const string Tposyin = "tposyin";
		public const string Tposyout = "tposyout";
		public const string Tposy = "tposy";
		public const string Tposnegy = "tposnegy";
		public const string Tphmrg = "tphmrg";
		public const string Tphpg = "tphpg";
		public const string Tphcol = "tphcol";
		public const string Tposxl = "tposxl";
		public const string Tposxc = "tposxc";
		public const string Tposxr = "tposxr";
		public const string Tposxi = "tposxi";
		public const string Tposxo = "tposxo";
		public const string Tposx = "tposx";
		public const string Tposnegx = "tposnegx";
		public const string TdfrmtxtLeft = "tdfrmtxtLeft";
		public const string TdfrmtxtRight = "tdfrmtxtRight";
		public const string TdfrmtxtTop = "tdfrmtxtTop";
		public const string TdfrmtxtBottom = "tdfrmtxtBottom";
		/// <summary>
		/// Row structure. `\trowd` begins a row definition and `\row` ends the row. Cell boundaries
		/// come from `\cellx` values measured from the row's left edge, so `\cellx2880\cellx5760`
		/// produces two cells, each 2880 twips wide.
		/// </summary>
		public const string Trowd = "trowd";
		public const string Irow = "irow";
		public const string Irowband = "irowband";
		public const string Row = "row";
		public const string Lastrow = "lastrow";
		/// <summary>
		/// Row height, keep-together and repeated-header flags, then the words that close a nested
		/// row, set the row's left edge and set the half-gap between cells.
		/// </summary>
		public const string Trrh = "trrh";
		public const string Trkeep = "trkeep";
		public const string Trhdr = "trhdr";
		public const string Nestrow = "nestrow";
		public const string Trleft = "trleft";
		public const string Trgaph = "trgaph";
		/// <summary>
		/// `\tsrowd` starts a table-style row definition, and `\cell` ends the contents of one
		/// cell. Each `\cell` pairs, in order, with one `\cellx` of the row.
		/// </summary>
		public const string Tsrowd = "tsrowd";
		public const string Cell = "cell";
		public const string Cellx = "cellx";
		/// <summary>
		/// Per-cell width, vertical alignment, padding, wrap and fit-text flags, borders (including
		/// the two diagonals) and shading.
		/// </summary>
		public const string ClwWidth = "clwWidth";
		public const string ClftsWidth = "clftsWidth";
		public const string Clvertalt = "clvertalt";
		public const string Clvertalc = "clvertalc";
		public const string Clvertalb = "clvertalb";
		public const string Clpadl = "clpadl";
		public const string Clpadr = "clpadr";
		public const string Clpadt = "clpadt";
		public const string Clpadb = "clpadb";
		public const string Clpadfl = "clpadfl";
		public const string Clpadfr = "clpadfr";
		public const string Clpadft = "clpadft";
		public const string Clpadfb = "clpadfb";
		public const string ClNoWrap = "clNoWrap";
		public const string ClFitText = "clFitText";
		public const string Clbrdrl = "clbrdrl";
		public const string Clbrdrr = "clbrdrr";
		public const string Clbrdrt = "clbrdrt";
		public const string Clbrdrb = "clbrdrb";
		public const string Cldglu = "cldglu";
		public const string Cldgll = "cldgll";
		public const string Clcbpat = "clcbpat";
		/// <summary>
		/// Cell text-flow directions, followed by the vertical-merge words. `\clvmgf` opens a
		/// merged range and `\clvmrg` continues it from the cell above. Nestcell ends a cell in a
		/// nested table.
		/// </summary>
		public const string Cltxlrtb = "cltxlrtb";
		public const string Cltxtbrl = "cltxtbrl";
		public const string Cltxbtlr = "cltxbtlr";
		public const string Cltxtbrlv = "cltxtbrlv";
		public const string Cltxlrtbv = "cltxlrtbv";
		public const string Clvmgf = "clvmgf";
		public const string Clvmrg = "clvmrg";
		public const string Nestcell = "nestcell";
		/// <summary>
		/// Table-style versions of the cell words, used inside style definitions rather than within
		/// a row.
		/// </summary>
		public const string Tscellwidth = "tscellwidth";
		public const string Tscellwidthfts = "tscellwidthfts";
		public const string Tsvertalt = "tsvertalt";
		public const string Tsvertalc = "tsvertalc";
		public const string Tsvertalb = "tsvertalb";
		public const string Tscellpaddl = "tscellpaddl";
		public const string Tscellpaddr = "tscellpaddr";
		public const string Tscellpaddt = "tscellpaddt";
		public const string Tscellpaddb = "tscellpaddb";
		public const string Tscellpaddfl = "tscellpaddfl";
		public const string Tscellpaddfr = "tscellpaddfr";
		public const string Tscellpaddft = "tscellpaddft";
		public const string Tscellpaddfb = "tscellpaddfb";
		public const string Tsnowrap = "tsnowrap";
		public const string Tsbrdrl = "tsbrdrl";
		public const string Tsbrdrr = "tsbrdrr";
		public const string Tsbrdrt = "tsbrdrt";
		public const string Tsbrdrb = "tsbrdrb";
		public const string Tsbrdrh = "tsbrdrh";
		public const string Tsbrdrv = "tsbrdrv";
		public const string Tsbrdrdgl = "tsbrdrdgl";
		public const string Tsbrdrdgr = "tsbrdrdgr";
		public const string Tscellcbpat = "tscellcbpat";
		/// <summary>
		/// Character formatting. `\plain` resets character properties and `\cs` applies a character
		/// style. Toggles such as `\b` and `\i` switch off with a zero parameter, as in `\b0`.
		/// `\fs` is in half-points, so `\fs24` means 12 point.
		/// </summary>
		public const string Cs = "cs";
		public const string Plain = "plain";
		public const string Rtlch = "rtlch";
		public const string Ltrch = "ltrch";
		public const string F = "f";
		public const string Fs = "fs";
		public const string B = "b";
		public const string I = "i";
		/// <summary>
		/// Colour words index the colour table. Highlight picks from its own fixed palette.
		/// </summary>
		public const string Cf = "cf";
		public const string Chcfpat = "chcfpat";
		public const string Cb = "cb";
		public const string Chcbpat = "chcbpat";
		public const string Highlight = "highlight";
		public const string Strike = "strike";
		public const string Striked = "striked";
		public const string Sub = "sub";
		public const string Super = "super";
		public const string Nosupersub = "nosupersub";
		public const string Caps = "caps";
		public const string Scaps = "scaps";
		public const string V = "v";
		public const string Ulc = "ulc";
		public const string Kerning = "kerning";
		public const string Expnd = "expnd";
		public const string Expndtw = "expndtw";
		public const string Up = "up";
		public const string Dn = "dn";
		public const string Charscalex = "charscalex";
		public const string Chbrdr = "chbrdr";
		/// <summary>
		/// Language ids for Latin and East Asian runs, the proofing flag, and the words that choose
		/// which font slot (low ANSI, high ANSI, double byte, complex script) following characters
		/// use.
		/// </summary>
		public const string Lang = "lang";
		public const string Langnp = "langnp";
		public const string Langfe = "langfe";
		public const string Langfenp = "langfenp";
		public const string Noproof = "noproof";
		public const string Loch = "loch";
		public const string Hich = "hich";
		public const string Dbch = "dbch";
		public const string Fcs = "fcs";
		/// <summary>
		/// Underline words; the "a" forms set the same style for associated complex-script
		/// characters. Ulnone and aulnone switch the underline off.
		/// </summary>
		public const string Ulnone = "ulnone";
		public const string Aulnone = "aulnone";
		public const string Ul = "ul";
		public const string Aul = "aul";
		public const string Uldb = "uldb";
		public const string Auldb = "auldb";
		public const string Uld = "uld";
		public const string Auld = "auld";
		public const string Uldash = "uldash";
		public const string Uldashd = "uldashd";
		public const string Uldashdd = "uldashdd";
		public const string Ulwave = "ulwave";
		public const string Ululdbwave = "ululdbwave";
		public const string Ulw = "ulw";
		public const string Aulw = "aulw";
		/// <summary>
		/// Words that stand for a single character or break rather than formatting: line, page and
		/// column breaks, tab, the footnote reference mark, and typographic bullet, dash and quote
		/// characters.
		/// </summary>
		public const string Line = "line";
		public const string Page = "page";
		public const string Column = "column";
		public const string Tab = "tab";
		public const string Chftn = "chftn";
		public const string Bullet = "bullet";
		public const string Emdash = "emdash";
		public const string Endash = "endash";
		public const string Lquote = "lquote";
		public const string Rquote = "rquote";
		public const string Ldblquote = "ldblquote";
		public const string Rdblquote = "rdblquote";
		/// <summary>
		/// Picture destination. One blip word gives the image format, and the data follows as hex
		/// or as a `\bin` block. Picw and pich are source dimensions; picwgoal and pichgoal are the
		/// desired size in twips, and picscalex/y are percentages.
		/// </summary>
		public const string Pict = "pict";
		public const string Emfblip = "emfblip";
		public const string Pngblip = "pngblip";
		public const string Jpegblip = "jpegblip";
		public const string Macpict = "macpict";
		public const string Wmetafile = "wmetafile";
		public const string Dibitmap = "dibitmap";
		public const string Wbitmap = "wbitmap";
		public const string Picw = "picw";
		public const string Pich = "pich";
		public const string Picwgoal = "picwgoal";
		public const string Pichgoal = "pichgoal";
		public const string Picscalex = "picscalex";
		public const string Picscaley = "picscaley";
		/// <summary>
		/// Crop words in twips, and picprop, a property group. `\binN` means exactly N raw bytes
		/// follow, so a reader must skip that many bytes rather than parse them as RTF.
		/// </summary>
		public const string Piccropt = "piccropt";
		public const string Piccropb = "piccropb";
		public const string Piccropl = "piccropl";
		public const string Piccropr = "piccropr";
		public const string Picprop = "picprop";
		public const string Bin = "bin";
		/// <summary>
		/// Shape groups. Shppict and nonshppict are alternative renderings of one picture. Shpinst
		/// holds the shape and shprslt its fallback result. The shpleft/top/right/bottom words give
		/// the shape's bounds in twips.
		/// </summary>
		public const string Shpgrp = "shpgrp";
		public const string Shppict = "shppict";
		public const string Nonshppict = "nonshppict";
		public const string Shp = "shp";
		public const string Shpinst = "shpinst";
		public const string Shprslt = "shprslt";
		public const string Shpleft = "shpleft";
		public const string Shptop = "shptop";
		public const string Shpright = "shpright";
		public const string Shpbottom = "shpbottom";
		/// <summary>
		/// Shape id, z-order, header flag, anchor lock and text box, then the words that set what
		/// the horizontal (shpbx) and vertical (shpby) position is relative to.
		/// </summary>
		public const string Shplid = "shplid";
		public const string Shpz = "shpz";
		public const string Shpfhdr = "shpfhdr";
		public const string Shplockanchor = "shplockanchor";
		public const string Shptxt = "shptxt";
		public const string Shpbxpage = "shpbxpage";
		public const string Shpbxmargin = "shpbxmargin";
		public const string Shpbxcolumn = "shpbxcolumn";
		public const string Shpbxignore = "shpbxignore";
		public const string Shpbypage = "shpbypage";
		public const string Shpbymargin = "shpbymargin";
		public const string Shpbypara = "shpbypara";
		public const string Shpbyignore = "shpbyignore";
		/// <summary>
		/// Wrap type, wrap side and below-text flag. Sp groups contain an sn name and an sv value,
		/// and the names include those in RtfShapeProperty.
		/// </summary>
		public const string Shpwr = "shpwr";
		public const string Shpwrk = "shpwrk";
		public const string Shpfblwtxt = "shpfblwtxt";
		public const string Sp = "sp";
		public const string Sn = "sn";
		public const string Sv = "sv";
		/// <summary>
		/// Field groups: fldinst holds the field code and fldrslt holds the last computed result. A
		/// reader that cannot evaluate the field can show the fldrslt text.
		/// </summary>
		public const string Field = "field";
		public const string Flddirty = "flddirty";
		public const string Fldlock = "fldlock";
		public const string Fldpriv = "fldpriv";
		public const string Fldinst = "fldinst";
		public const string Fldrslt = "fldrslt";
		public const string Datafield = "datafield";
		/// <summary>
		/// Form-field data inside a field: type, name, protection, macros, help and status text,
		/// result and default values, size, and list items. Fftypetxt through ffmaxlen describe
		/// text-box fields.
		/// </summary>
		public const string Formfield = "formfield";
		public const string Fftype = "fftype";
		public const string Ffname = "ffname";
		public const string Ffprot = "ffprot";
		public const string Ffrecalc = "ffrecalc";
		public const string Ffentrymcr = "ffentrymcr";
		public const string Ffexitmcr = "ffexitmcr";
		public const string Ffownhelp = "ffownhelp";
		public const string Ffhelptext = "ffhelptext";
		public const string Ffownstat = "ffownstat";
		public const string Ffstattext = "ffstattext";
		public const string Ffres = "ffres";
		public const string Ffdefres = "ffdefres";
		public const string Ffsize = "ffsize";
		public const string Ffhps = "ffhps";
		public const string Ffl = "ffl";
		public const string Ffhaslistbox = "ffhaslistbox";
		public const string Fftypetxt = "fftypetxt";
		public const string Ffdeftext = "ffdeftext";
		public const string Ffformat = "ffformat";
		public const string Ffmaxlen = "ffmaxlen";
		public const string Txfielddef = "txfielddef";
		/// <summary>
		/// Bookmark start and end, which are matched by name, and footnote groups; ftnalt marks the
		/// group as an endnote.
		/// </summary>
		public const string Bkmkstart = "bkmkstart";
		public const string Bkmkend = "bkmkend";
		public const string Footnote = "footnote";
		public const string Ftnalt = "ftnalt";
		/// <summary>
		/// Embedded or linked object with its size; result holds the fallback content to display.
		/// </summary>
		public const string TagObject = "object";
		public const string Objemb = "objemb";
		public const string Objlink = "objlink";
		public const string Objh = "objh";
		public const string Objw = "objw";
		public const string Result = "result";
		/// <summary>
		/// Annotation words: the anchor range start and end, the initials, author, time and icon of
		/// a comment, and chatn, the annotation reference mark in text.
		/// </summary>
		public const string Xmlopen = "xmlopen";
		public const string Atrfstart = "atrfstart";
		public const string Atrfend = "atrfend";
		public const string Atnid = "atnid";
		public const string Atnauthor = "atnauthor";
		public const string Annotation = "annotation";
		public const string Atntime = "atntime";
		public const string Atnicn = "atnicn";
		public const string Chatn = "chatn";
		/// <summary>
		/// Absolute position tabs: leader style, then alignment relative to the margin or the
		/// indent.
		/// </summary>
		public const string Ptablnone = "ptablnone";
		public const string Ptabldot = "ptabldot";
		public const string Ptablminus = "ptablminus";
		public const string Ptabluscore = "ptabluscore";
		public const string Ptablmdot = "ptablmdot";
		public const string Pmartabql = "pmartabql";
		public const string Pmartabqc = "pmartabqc";
		public const string Pmartabqr = "pmartabqr";
		public const string Pindtabql = "pindtabql";
		public const string Pindtabqc = "pindtabqc";
		public const string Pindtabqr = "pindtabqr";
		/// <summary>
		/// The member names use mixed case, but the stored values are all lower case, and it is the
		/// values that a case-sensitive comparison will see.
		/// </summary>
		public const string SsLinkPictW = "sslinkpictw";
		public const string SsLinkPictH = "sslinkpicth";

	}
}
