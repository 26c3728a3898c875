/*
 * Encodes and decodes HTML character references and URL percent-escapes, classifies tag names,
 * tests HTML whitespace, moves or merges nodes in an HtmlElement tree, and parses CSS-style colors
 * into packed ARGB ints. HtmlEncode and HtmlDecode consult two switch tables that map the same
 * names and code points in opposite directions, and two small helpers convert between UTF-16
 * surrogate pairs and supplementary code points. HtmlEncode, HtmlDecode, UrlEncode and UrlDecode
 * each come as a string-returning wrapper over an overload that appends to a caller's
 * StringBuilder, so several values can be written into one buffer. TryParseColor trims with
 * WhitespaceChars and looks names up in Colors, while IsWhitespaceChar binary-searches that same
 * WhitespaceChars array. Shared state is limited to static readonly tables built once when the
 * class is first used, so calls need no setup or ordering.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using RalsaLin.Collections;
using RalsaLin.Html.Style;

namespace RalsaLin.Html
{
    /// <summary>
    /// Most helpers depend only on their arguments. GetBaseAddress also depends on the process's
    /// current directory. MoveElement, AddTextNode and InsertTextNode change the Nodes lists of the
    /// elements passed to them. IsVoidElement, IsRawTextElement, IsWhitespaceText and the
    /// one-argument HtmlEncode are extension methods on string; every other method is called
    /// through the class name.
    /// </summary>
    internal static class HtmlUtility
    {
        /// <summary>
        /// GetUnicodeScalarValue returns this when the chars at the index do not form a surrogate
        /// pair. Because the value lies below UNICODE_PLANE01_START, HtmlEncode can tell this
        /// failure apart from a real supplementary code point with a single comparison.
        /// </summary>
        private const char UNICODE_REPLACEMENT_CHAR = '\uFFFD';
        private const char HIGH_SURROGATE_START = '\uD800';
        private const char LOW_SURROGATE_START = '\uDC00';
        private const char LOW_SURROGATE_END = '\uDFFF';
        private const int UNICODE_PLANE00_END = 0x00FFFF;
        /// <summary>
        /// This is the first supplementary code point. GetUnicodeScalarValue adds it when combining
        /// a pair, and ConvertSmpToUtf16 subtracts it before splitting, so the ten bits in each
        /// surrogate cover offsets 0 through 0xFFFFF.
        /// </summary>
        private const int UNICODE_PLANE01_START = 0x010000;
        private const int UNICODE_PLANE16_END = 0x10FFFF;

        /// <summary>
        /// Maps a reference name, without the leading '&amp;' and trailing ';', to its code point.
        /// The switch compares ordinally and case-sensitively: "Alpha" gives 913, while "ALPHA" is
        /// not found. HtmlDecode casts the result straight to char, and that cast loses nothing
        /// because the largest value here, 9830, is far below 0x10000. A name added here without
        /// the matching case in TryGetHtmlEntity will be decoded, but HtmlEncode will never produce
        /// it.
        /// </summary>
        private static bool TryGetHtmlEntityCode(string entity, out int code)
        {
            switch (entity)
            {
                case "quot":     code = 34; return true;
                case "amp":      code = 38; return true;
                case "apos":     code = 39; return true;
                case "lt":       code = 60; return true;
                case "gt":       code = 62; return true;
                case "nbsp":     code = 160; return true;
                case "iexcl":    code = 161; return true;
                case "cent":     code = 162; return true;
                case "pound":    code = 163; return true;
                case "curren":   code = 164; return true;
                case "yen":      code = 165; return true;
                case "brvbar":   code = 166; return true;
                case "sect":     code = 167; return true;
                case "uml":      code = 168; return true;
                case "copy":     code = 169; return true;
                case "ordf":     code = 170; return true;
                case "laquo":    code = 171; return true;
                case "not":      code = 172; return true;
                case "shy":      code = 173; return true;
                case "reg":      code = 174; return true;
                case "macr":     code = 175; return true;
                case "deg":      code = 176; return true;
                case "plusmn":   code = 177; return true;
                case "sup2":     code = 178; return true;
                case "sup3":     code = 179; return true;
                case "acute":    code = 180; return true;
                case "micro":    code = 181; return true;
                case "para":     code = 182; return true;
                case "middot":   code = 183; return true;
                case "cedil":    code = 184; return true;
                case "sup1":     code = 185; return true;
                case "ordm":     code = 186; return true;
                case "raquo":    code = 187; return true;
                case "frac14":   code = 188; return true;
                case "frac12":   code = 189; return true;
                case "frac34":   code = 190; return true;
                case "iquest":   code = 191; return true;
                case "Agrave":   code = 192; return true;
                case "Aacute":   code = 193; return true;
                case "Acirc":    code = 194; return true;
                case "Atilde":   code = 195; return true;
                case "Auml":     code = 196; return true;
                case "Aring":    code = 197; return true;
                case "AElig":    code = 198; return true;
                case "Ccedil":   code = 199; return true;
                case "Egrave":   code = 200; return true;
                case "Eacute":   code = 201; return true;
                case "Ecirc":    code = 202; return true;
                case "Euml":     code = 203; return true;
                case "Igrave":   code = 204; return true;
                case "Iacute":   code = 205; return true;
                case "Icirc":    code = 206; return true;
                case "Iuml":     code = 207; return true;
                case "ETH":      code = 208; return true;
                case "Ntilde":   code = 209; return true;
                case "Ograve":   code = 210; return true;
                case "Oacute":   code = 211; return true;
                case "Ocirc":    code = 212; return true;
                case "Otilde":   code = 213; return true;
                case "Ouml":     code = 214; return true;
                case "times":    code = 215; return true;
                case "Oslash":   code = 216; return true;
                case "Ugrave":   code = 217; return true;
                case "Uacute":   code = 218; return true;
                case "Ucirc":    code = 219; return true;
                case "Uuml":     code = 220; return true;
                case "Yacute":   code = 221; return true;
                case "THORN":    code = 222; return true;
                case "szlig":    code = 223; return true;
                case "agrave":   code = 224; return true;
                case "aacute":   code = 225; return true;
                case "acirc":    code = 226; return true;
                case "atilde":   code = 227; return true;
                case "auml":     code = 228; return true;
                case "aring":    code = 229; return true;
                case "aelig":    code = 230; return true;
                case "ccedil":   code = 231; return true;
                case "egrave":   code = 232; return true;
                case "eacute":   code = 233; return true;
                case "ecirc":    code = 234; return true;
                case "euml":     code = 235; return true;
                case "igrave":   code = 236; return true;
                case "iacute":   code = 237; return true;
                case "icirc":    code = 238; return true;
                case "iuml":     code = 239; return true;
                case "eth":      code = 240; return true;
                case "ntilde":   code = 241; return true;
                case "ograve":   code = 242; return true;
                case "oacute":   code = 243; return true;
                case "ocirc":    code = 244; return true;
                case "otilde":   code = 245; return true;
                case "ouml":     code = 246; return true;
                case "divide":   code = 247; return true;
                case "oslash":   code = 248; return true;
                case "ugrave":   code = 249; return true;
                case "uacute":   code = 250; return true;
                case "ucirc":    code = 251; return true;
                case "uuml":     code = 252; return true;
                case "yacute":   code = 253; return true;
                case "thorn":    code = 254; return true;
                case "yuml":     code = 255; return true;
                case "OElig":    code = 338; return true;
                case "oelig":    code = 339; return true;
                case "Scaron":   code = 352; return true;
                case "scaron":   code = 353; return true;
                case "Yuml":     code = 376; return true;
                case "fnof":     code = 402; return true;
                case "circ":     code = 710; return true;
                case "tilde":    code = 732; return true;
                case "Alpha":    code = 913; return true;
                case "Beta":     code = 914; return true;
                case "Gamma":    code = 915; return true;
                case "Delta":    code = 916; return true;
                case "Epsilon":  code = 917; return true;
                case "Zeta":     code = 918; return true;
                case "Eta":      code = 919; return true;
                case "Theta":    code = 920; return true;
                case "Iota":     code = 921; return true;
                case "Kappa":    code = 922; return true;
                case "Lambda":   code = 923; return true;
                case "Mu":       code = 924; return true;
                case "Nu":       code = 925; return true;
                case "Xi":       code = 926; return true;
                case "Omicron":  code = 927; return true;
                case "Pi":       code = 928; return true;
                case "Rho":      code = 929; return true;
                case "Sigma":    code = 931; return true;
                case "Tau":      code = 932; return true;
                case "Upsilon":  code = 933; return true;
                case "Phi":      code = 934; return true;
                case "Chi":      code = 935; return true;
                case "Psi":      code = 936; return true;
                case "Omega":    code = 937; return true;
                case "alpha":    code = 945; return true;
                case "beta":     code = 946; return true;
                case "gamma":    code = 947; return true;
                case "delta":    code = 948; return true;
                case "epsilon":  code = 949; return true;
                case "zeta":     code = 950; return true;
                case "eta":      code = 951; return true;
                case "theta":    code = 952; return true;
                case "iota":     code = 953; return true;
                case "kappa":    code = 954; return true;
                case "lambda":   code = 955; return true;
                case "mu":       code = 956; return true;
                case "nu":       code = 957; return true;
                case "xi":       code = 958; return true;
                case "omicron":  code = 959; return true;
                case "pi":       code = 960; return true;
                case "rho":      code = 961; return true;
                case "sigmaf":   code = 962; return true;
                case "sigma":    code = 963; return true;
                case "tau":      code = 964; return true;
                case "upsilon":  code = 965; return true;
                case "phi":      code = 966; return true;
                case "chi":      code = 967; return true;
                case "psi":      code = 968; return true;
                case "omega":    code = 969; return true;
                case "thetasym": code = 977; return true;
                case "upsih":    code = 978; return true;
                case "piv":      code = 982; return true;
                case "ensp":     code = 8194; return true;
                case "emsp":     code = 8195; return true;
                case "thinsp":   code = 8201; return true;
                case "zwnj":     code = 8204; return true;
                case "zwj":      code = 8205; return true;
                case "lrm":      code = 8206; return true;
                case "rlm":      code = 8207; return true;
                case "ndash":    code = 8211; return true;
                case "mdash":    code = 8212; return true;
                case "lsquo":    code = 8216; return true;
                case "rsquo":    code = 8217; return true;
                case "sbquo":    code = 8218; return true;
                case "ldquo":    code = 8220; return true;
                case "rdquo":    code = 8221; return true;
                case "bdquo":    code = 8222; return true;
                case "dagger":   code = 8224; return true;
                case "Dagger":   code = 8225; return true;
                case "bull":     code = 8226; return true;
                case "hellip":   code = 8230; return true;
                case "permil":   code = 8240; return true;
                case "prime":    code = 8242; return true;
                case "Prime":    code = 8243; return true;
                case "lsaquo":   code = 8249; return true;
                case "rsaquo":   code = 8250; return true;
                case "oline":    code = 8254; return true;
                case "frasl":    code = 8260; return true;
                case "euro":     code = 8364; return true;
                case "image":    code = 8465; return true;
                case "weierp":   code = 8472; return true;
                case "real":     code = 8476; return true;
                case "trade":    code = 8482; return true;
                case "alefsym":  code = 8501; return true;
                case "larr":     code = 8592; return true;
                case "uarr":     code = 8593; return true;
                case "rarr":     code = 8594; return true;
                case "darr":     code = 8595; return true;
                case "harr":     code = 8596; return true;
                case "crarr":    code = 8629; return true;
                case "lArr":     code = 8656; return true;
                case "uArr":     code = 8657; return true;
                case "rArr":     code = 8658; return true;
                case "dArr":     code = 8659; return true;
                case "hArr":     code = 8660; return true;
                case "forall":   code = 8704; return true;
                case "part":     code = 8706; return true;
                case "exist":    code = 8707; return true;
                case "empty":    code = 8709; return true;
                case "nabla":    code = 8711; return true;
                case "isin":     code = 8712; return true;
                case "notin":    code = 8713; return true;
                case "ni":       code = 8715; return true;
                case "prod":     code = 8719; return true;
                case "sum":      code = 8721; return true;
                case "minus":    code = 8722; return true;
                case "lowast":   code = 8727; return true;
                case "radic":    code = 8730; return true;
                case "prop":     code = 8733; return true;
                case "infin":    code = 8734; return true;
                case "ang":      code = 8736; return true;
                case "and":      code = 8743; return true;
                case "or":       code = 8744; return true;
                case "cap":      code = 8745; return true;
                case "cup":      code = 8746; return true;
                case "int":      code = 8747; return true;
                case "there4":   code = 8756; return true;
                case "sim":      code = 8764; return true;
                case "cong":     code = 8773; return true;
                case "asymp":    code = 8776; return true;
                case "ne":       code = 8800; return true;
                case "equiv":    code = 8801; return true;
                case "le":       code = 8804; return true;
                case "ge":       code = 8805; return true;
                case "sub":      code = 8834; return true;
                case "sup":      code = 8835; return true;
                case "nsub":     code = 8836; return true;
                case "sube":     code = 8838; return true;
                case "supe":     code = 8839; return true;
                case "oplus":    code = 8853; return true;
                case "otimes":   code = 8855; return true;
                case "perp":     code = 8869; return true;
                case "sdot":     code = 8901; return true;
                case "lceil":    code = 8968; return true;
                case "rceil":    code = 8969; return true;
                case "lfloor":   code = 8970; return true;
                case "rfloor":   code = 8971; return true;
                case "lang":     code = 9001; return true;
                case "rang":     code = 9002; return true;
                case "loz":      code = 9674; return true;
                case "spades":   code = 9824; return true;
                case "clubs":    code = 9827; return true;
                case "hearts":   code = 9829; return true;
                case "diams":    code = 9830; return true;
            }
            // For an unknown name, code is left at 0 and false is returned. HtmlDecode then writes
            // the reference back exactly as it appeared.
            code = 0;
            return false;
        }

        /// <summary>
        /// This is the inverse of TryGetHtmlEntityCode. HtmlEncode passes each UTF-16 char as an
        /// int and, on success, writes "&amp;name;". The markup-significant codes 34, 38, 39, 60
        /// and 62 are all present, so quotes, ampersands and angle brackets always come out as
        /// named references; for example, '&lt;' becomes "&amp;lt;". Every code here is a single
        /// BMP char, so a supplementary character never matches and takes the numeric path instead.
        /// </summary>
        private static bool TryGetHtmlEntity(int code, out string entity)
        {
            switch (code)
            {
                case 34:     entity = "quot"; return true;
                case 38:     entity = "amp"; return true;
                case 39:     entity = "apos"; return true;
                case 60:     entity = "lt"; return true;
                case 62:     entity = "gt"; return true;
                case 160:    entity = "nbsp"; return true;
                case 161:    entity = "iexcl"; return true;
                case 162:    entity = "cent"; return true;
                case 163:    entity = "pound"; return true;
                case 164:    entity = "curren"; return true;
                case 165:    entity = "yen"; return true;
                case 166:    entity = "brvbar"; return true;
                case 167:    entity = "sect"; return true;
                case 168:    entity = "uml"; return true;
                case 169:    entity = "copy"; return true;
                case 170:    entity = "ordf"; return true;
                case 171:    entity = "laquo"; return true;
                case 172:    entity = "not"; return true;
                case 173:    entity = "shy"; return true;
                case 174:    entity = "reg"; return true;
                case 175:    entity = "macr"; return true;
                case 176:    entity = "deg"; return true;
                case 177:    entity = "plusmn"; return true;
                case 178:    entity = "sup2"; return true;
                case 179:    entity = "sup3"; return true;
                case 180:    entity = "acute"; return true;
                case 181:    entity = "micro"; return true;
                case 182:    entity = "para"; return true;
                case 183:    entity = "middot"; return true;
                case 184:    entity = "cedil"; return true;
                case 185:    entity = "sup1"; return true;
                case 186:    entity = "ordm"; return true;
                case 187:    entity = "raquo"; return true;
                case 188:    entity = "frac14"; return true;
                case 189:    entity = "frac12"; return true;
                case 190:    entity = "frac34"; return true;
                case 191:    entity = "iquest"; return true;
                case 192:    entity = "Agrave"; return true;
                case 193:    entity = "Aacute"; return true;
                case 194:    entity = "Acirc"; return true;
                case 195:    entity = "Atilde"; return true;
                case 196:    entity = "Auml"; return true;
                case 197:    entity = "Aring"; return true;
                case 198:    entity = "AElig"; return true;
                case 199:    entity = "Ccedil"; return true;
                case 200:    entity = "Egrave"; return true;
                case 201:    entity = "Eacute"; return true;
                case 202:    entity = "Ecirc"; return true;
                case 203:    entity = "Euml"; return true;
                case 204:    entity = "Igrave"; return true;
                case 205:    entity = "Iacute"; return true;
                case 206:    entity = "Icirc"; return true;
                case 207:    entity = "Iuml"; return true;
                case 208:    entity = "ETH"; return true;
                case 209:    entity = "Ntilde"; return true;
                case 210:    entity = "Ograve"; return true;
                case 211:    entity = "Oacute"; return true;
                case 212:    entity = "Ocirc"; return true;
                case 213:    entity = "Otilde"; return true;
                case 214:    entity = "Ouml"; return true;
                case 215:    entity = "times"; return true;
                case 216:    entity = "Oslash"; return true;
                case 217:    entity = "Ugrave"; return true;
                case 218:    entity = "Uacute"; return true;
                case 219:    entity = "Ucirc"; return true;
                case 220:    entity = "Uuml"; return true;
                case 221:    entity = "Yacute"; return true;
                case 222:    entity = "THORN"; return true;
                case 223:    entity = "szlig"; return true;
                case 224:    entity = "agrave"; return true;
                case 225:    entity = "aacute"; return true;
                case 226:    entity = "acirc"; return true;
                case 227:    entity = "atilde"; return true;
                case 228:    entity = "auml"; return true;
                case 229:    entity = "aring"; return true;
                case 230:    entity = "aelig"; return true;
                case 231:    entity = "ccedil"; return true;
                case 232:    entity = "egrave"; return true;
                case 233:    entity = "eacute"; return true;
                case 234:    entity = "ecirc"; return true;
                case 235:    entity = "euml"; return true;
                case 236:    entity = "igrave"; return true;
                case 237:    entity = "iacute"; return true;
                case 238:    entity = "icirc"; return true;
                case 239:    entity = "iuml"; return true;
                case 240:    entity = "eth"; return true;
                case 241:    entity = "ntilde"; return true;
                case 242:    entity = "ograve"; return true;
                case 243:    entity = "oacute"; return true;
                case 244:    entity = "ocirc"; return true;
                case 245:    entity = "otilde"; return true;
                case 246:    entity = "ouml"; return true;
                case 247:    entity = "divide"; return true;
                case 248:    entity = "oslash"; return true;
                case 249:    entity = "ugrave"; return true;
                case 250:    entity = "uacute"; return true;
                case 251:    entity = "ucirc"; return true;
                case 252:    entity = "uuml"; return true;
                case 253:    entity = "yacute"; return true;
                case 254:    entity = "thorn"; return true;
                case 255:    entity = "yuml"; return true;
                case 338:    entity = "OElig"; return true;
                case 339:    entity = "oelig"; return true;
                case 352:    entity = "Scaron"; return true;
                case 353:    entity = "scaron"; return true;
                case 376:    entity = "Yuml"; return true;
                case 402:    entity = "fnof"; return true;
                case 710:    entity = "circ"; return true;
                case 732:    entity = "tilde"; return true;
                case 913:    entity = "Alpha"; return true;
                case 914:    entity = "Beta"; return true;
                case 915:    entity = "Gamma"; return true;
                case 916:    entity = "Delta"; return true;
                case 917:    entity = "Epsilon"; return true;
                case 918:    entity = "Zeta"; return true;
                case 919:    entity = "Eta"; return true;
                case 920:    entity = "Theta"; return true;
                case 921:    entity = "Iota"; return true;
                case 922:    entity = "Kappa"; return true;
                case 923:    entity = "Lambda"; return true;
                case 924:    entity = "Mu"; return true;
                case 925:    entity = "Nu"; return true;
                case 926:    entity = "Xi"; return true;
                case 927:    entity = "Omicron"; return true;
                case 928:    entity = "Pi"; return true;
                case 929:    entity = "Rho"; return true;
                case 931:    entity = "Sigma"; return true;
                case 932:    entity = "Tau"; return true;
                case 933:    entity = "Upsilon"; return true;
                case 934:    entity = "Phi"; return true;
                case 935:    entity = "Chi"; return true;
                case 936:    entity = "Psi"; return true;
                case 937:    entity = "Omega"; return true;
                case 945:    entity = "alpha"; return true;
                case 946:    entity = "beta"; return true;
                case 947:    entity = "gamma"; return true;
                case 948:    entity = "delta"; return true;
                case 949:    entity = "epsilon"; return true;
                case 950:    entity = "zeta"; return true;
                case 951:    entity = "eta"; return true;
                case 952:    entity = "theta"; return true;
                case 953:    entity = "iota"; return true;
                case 954:    entity = "kappa"; return true;
                case 955:    entity = "lambda"; return true;
                case 956:    entity = "mu"; return true;
                case 957:    entity = "nu"; return true;
                case 958:    entity = "xi"; return true;
                case 959:    entity = "omicron"; return true;
                case 960:    entity = "pi"; return true;
                case 961:    entity = "rho"; return true;
                case 962:    entity = "sigmaf"; return true;
                case 963:    entity = "sigma"; return true;
                case 964:    entity = "tau"; return true;
                case 965:    entity = "upsilon"; return true;
                case 966:    entity = "phi"; return true;
                case 967:    entity = "chi"; return true;
                case 968:    entity = "psi"; return true;
                case 969:    entity = "omega"; return true;
                case 977:    entity = "thetasym"; return true;
                case 978:    entity = "upsih"; return true;
                case 982:    entity = "piv"; return true;
                case 8194:   entity = "ensp"; return true;
                case 8195:   entity = "emsp"; return true;
                case 8201:   entity = "thinsp"; return true;
                case 8204:   entity = "zwnj"; return true;
                case 8205:   entity = "zwj"; return true;
                case 8206:   entity = "lrm"; return true;
                case 8207:   entity = "rlm"; return true;
                case 8211:   entity = "ndash"; return true;
                case 8212:   entity = "mdash"; return true;
                case 8216:   entity = "lsquo"; return true;
                case 8217:   entity = "rsquo"; return true;
                case 8218:   entity = "sbquo"; return true;
                case 8220:   entity = "ldquo"; return true;
                case 8221:   entity = "rdquo"; return true;
                case 8222:   entity = "bdquo"; return true;
                case 8224:   entity = "dagger"; return true;
                case 8225:   entity = "Dagger"; return true;
                case 8226:   entity = "bull"; return true;
                case 8230:   entity = "hellip"; return true;
                case 8240:   entity = "permil"; return true;
                case 8242:   entity = "prime"; return true;
                case 8243:   entity = "Prime"; return true;
                case 8249:   entity = "lsaquo"; return true;
                case 8250:   entity = "rsaquo"; return true;
                case 8254:   entity = "oline"; return true;
                case 8260:   entity = "frasl"; return true;
                case 8364:   entity = "euro"; return true;
                case 8465:   entity = "image"; return true;
                case 8472:   entity = "weierp"; return true;
                case 8476:   entity = "real"; return true;
                case 8482:   entity = "trade"; return true;
                case 8501:   entity = "alefsym"; return true;
                case 8592:   entity = "larr"; return true;
                case 8593:   entity = "uarr"; return true;
                case 8594:   entity = "rarr"; return true;
                case 8595:   entity = "darr"; return true;
                case 8596:   entity = "harr"; return true;
                case 8629:   entity = "crarr"; return true;
                case 8656:   entity = "lArr"; return true;
                case 8657:   entity = "uArr"; return true;
                case 8658:   entity = "rArr"; return true;
                case 8659:   entity = "dArr"; return true;
                case 8660:   entity = "hArr"; return true;
                case 8704:   entity = "forall"; return true;
                case 8706:   entity = "part"; return true;
                case 8707:   entity = "exist"; return true;
                case 8709:   entity = "empty"; return true;
                case 8711:   entity = "nabla"; return true;
                case 8712:   entity = "isin"; return true;
                case 8713:   entity = "notin"; return true;
                case 8715:   entity = "ni"; return true;
                case 8719:   entity = "prod"; return true;
                case 8721:   entity = "sum"; return true;
                case 8722:   entity = "minus"; return true;
                case 8727:   entity = "lowast"; return true;
                case 8730:   entity = "radic"; return true;
                case 8733:   entity = "prop"; return true;
                case 8734:   entity = "infin"; return true;
                case 8736:   entity = "ang"; return true;
                case 8743:   entity = "and"; return true;
                case 8744:   entity = "or"; return true;
                case 8745:   entity = "cap"; return true;
                case 8746:   entity = "cup"; return true;
                case 8747:   entity = "int"; return true;
                case 8756:   entity = "there4"; return true;
                case 8764:   entity = "sim"; return true;
                case 8773:   entity = "cong"; return true;
                case 8776:   entity = "asymp"; return true;
                case 8800:   entity = "ne"; return true;
                case 8801:   entity = "equiv"; return true;
                case 8804:   entity = "le"; return true;
                case 8805:   entity = "ge"; return true;
                case 8834:   entity = "sub"; return true;
                case 8835:   entity = "sup"; return true;
                case 8836:   entity = "nsub"; return true;
                case 8838:   entity = "sube"; return true;
                case 8839:   entity = "supe"; return true;
                case 8853:   entity = "oplus"; return true;
                case 8855:   entity = "otimes"; return true;
                case 8869:   entity = "perp"; return true;
                case 8901:   entity = "sdot"; return true;
                case 8968:   entity = "lceil"; return true;
                case 8969:   entity = "rceil"; return true;
                case 8970:   entity = "lfloor"; return true;
                case 8971:   entity = "rfloor"; return true;
                case 9001:   entity = "lang"; return true;
                case 9002:   entity = "rang"; return true;
                case 9674:   entity = "loz"; return true;
                case 9824:   entity = "spades"; return true;
                case 9827:   entity = "clubs"; return true;
                case 9829:   entity = "hearts"; return true;
                case 9830:   entity = "diams"; return true;
            }
            // A null entity together with false tells HtmlEncode to try the numeric path or to
            // copy the char unchanged.
            entity = null;
            return false;
        }

        private static int GetUnicodeScalarValue(string text, ref int index) {
            if (index + 1 < text.Length) {
                char high = text[index];
                char low = text[index + 1];
                if (char.IsSurrogatePair(high, low)) {
                    index += 1;
                    // Subtracting 0xD800 and 0xDC00 strips the surrogate tag bits, leaving two
                    // 10-bit halves that are then joined and offset into plane 1.
                    return (high - 0xD800) * 0x400 + (low - 0xDC00) + UNICODE_PLANE01_START;
                }
            }
            return UNICODE_REPLACEMENT_CHAR;
        }

        /// <summary>
        /// Splits a code point from 0x10000 through 0x10FFFF into a UTF-16 pair; HtmlDecode calls
        /// this only after its range check has confirmed the value is in that span. The offset from
        /// 0x10000 has 20 bits: the top ten go into the high surrogate and the bottom ten into the
        /// low one. For example, 0x1F600 has offset 0xF600, so high = 0xF600 / 0x400 + 0xD800 =
        /// 0xD83D and low = 0xF600 % 0x400 + 0xDC00 = 0xDE00.
        /// </summary>
        private static void ConvertSmpToUtf16(uint smpChar, out char high, out char low) {
            int v = (int) smpChar - UNICODE_PLANE01_START;
            high = (char) (v / 0x400 + 0xD800);
            low = (char) (v % 0x400 + 0xDC00);
        }

        /// <summary>
        /// Pre-scan used by HtmlDecode. Any '&amp;' could start a reference, so text without one
        /// can be returned or appended unchanged without building a new string. A surrogate also
        /// makes this return true; the decode loop then copies surrogates through one char at a
        /// time.
        /// </summary>
        private static bool StringRequiresHtmlDecoding(string value) {
            foreach (char c in value) {
                if (c == '&' || char.IsSurrogate(c)) {
                    return true;
                }
            }
            return false;
        }

        private static bool StringRequiresHtmlEncoding(string value) {
            foreach (char c in value) {
                if (c == '&' || char.IsSurrogate(c)) {
                    return true;
                }
            }
            return true;
        }

        /// <summary>
        /// Returns true for the chars UrlEncode writes unescaped: ASCII letters, ASCII digits and
        /// the eight punctuation marks listed. Everything else, including '~', '/', '?' and the
        /// space, returns false and goes to UrlEncode's other branches. The range tests cover ASCII
        /// only, so a letter such as 'é' is never treated as safe.
        /// </summary>
        private static bool IsUrlSafe(char c) {
            switch (c) {
                case '!':
                case '\'':
                case '(':
                case ')':
                case '*':
                case '-':
                case '.':
                case '_':
                    // The break leaves the switch and falls through to return true; only the
                    // default path can return false.
                    break;
                default:
                    if ((c >= 'a' && c <= 'z') || (c >= 'A' && c <= 'Z') || (c >= '0' && c <= '9')) {
                        break;
                    }
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Turns a document location into a Uri. A string that already parses as an absolute URI,
        /// such as an http or file URI, is used as it is. Anything else is treated as a file path:
        /// Path.GetFullPath resolves a relative path against the process's current directory, and
        /// the Uri constructor turns the result into a file URI. A null path yields null instead of
        /// an exception, but a string that neither GetFullPath nor Uri accepts throws to the
        /// caller.
        /// </summary>
        internal static Uri GetBaseAddress(string path) {
            if (path == null) {
                return null;
            }
            if (!Uri.TryCreate(path, UriKind.Absolute, out Uri result)) {
                result = new Uri(Path.GetFullPath(path));
            }
            return result;
        }

        /// <summary>
        /// Extension method reporting elements that have no content and no end tag. The match is
        /// ordinal and case-sensitive, so names must already be lowercase: "br" is void but "BR"
        /// returns false. A null name matches no case and also returns false.
        /// </summary>
        public static bool IsVoidElement(this string tagName) {
            switch (tagName) {
                case "area":
                case "base":
                case "br":
                case "col":
                case "embed":
                case "hr":
                case "img":
                case "input":
                case "link":
                case "meta":
                case "param":
                case "source":
                case "track":
                case "wbr":
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Reports elements whose content is taken as text rather than parsed as child markup. The
        /// match is case-sensitive, as in IsVoidElement. The list includes textarea and title, the
        /// two names IsEscapableRawTextElement also accepts, so any name that passes that method
        /// passes this one too.
        /// </summary>
        public static bool IsRawTextElement(this string tagName) {
            switch (tagName) {
                case "script":
                case "style":
                case "textarea":
                case "title":
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true for the subset of raw-text elements, textarea and title, whose content may
        /// still contain character references, unlike script and style. This is not an extension
        /// method, so it is called as HtmlUtility.IsEscapableRawTextElement(name).
        /// </summary>
        public static bool IsEscapableRawTextElement(string tagName) {
            switch (tagName) {
                case "textarea":
                case "title":
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Case-sensitive membership test for tags treated as block-level. Besides the sectioning
        /// and grouping tags, the set includes br, button, canvas, embed, iframe, output and video,
        /// so a caller gets true for any of these as well. This is not an extension method; unknown
        /// and null names return false.
        /// </summary>
        public static bool IsBlockElement(string tagName) {
            switch (tagName) {
                case "address":
                case "article":
                case "aside":
                case "blockquote":
                case "body":
                case "br":
                case "button":
                case "canvas":
                case "caption":
                case "col":
                case "colgroup":
                case "dd":
                case "details":
                case "div":
                case "dl":
                case "dt":
                case "embed":
                case "fieldset":
                case "figcaption":
                case "figure":
                case "footer":
                case "form":
                case "h1":
                case "h2":
                case "h3":
                case "h4":
                case "h5":
                case "h6":
                case "header":
                case "hgroup":
                case "hr":
                case "iframe":
                case "li":
                case "main":
                case "nav":
                case "ol":
                case "output":
                case "p":
                case "pre":
                case "section":
                case "table":
                case "tbody":
                case "tfoot":
                case "th":
                case "thead":
                case "tr":
                case "ul":
                case "video":
                case "summary":
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Uses a binary search over WhitespaceChars, which works only because that array is sorted
        /// by char value. Only tab, LF, FF, CR and space match. '\v', NBSP (U+00A0) and other
        /// Unicode spaces return false, even though char.IsWhiteSpace would accept them.
        /// </summary>
        public static bool IsWhitespaceChar(char c) {
            return Array.BinarySearch(WhitespaceChars, c) >= 0;
        }

        /// <summary>
        /// Returns true when every char passes IsWhitespaceChar. A null or empty string has no char
        /// that could fail, so both return true. For example, "\t \n" gives true, and " a " gives
        /// false as soon as the 'a' is reached.
        /// </summary>
        public static bool IsWhitespaceText(this string text) {
            if (text != null) {
                foreach (char c in text) {
                    if (!IsWhitespaceChar(c)) {
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Appends element as the last child of newParent. The index is read before the element is
        /// removed from its old parent, so when newParent is already that parent, the count still
        /// includes the element; the clamp in the three-argument overload then puts it at the end.
        /// A null newParent gives index 0 and simply detaches the element.
        /// </summary>
        public static void MoveElement(HtmlElement element, HtmlElement newParent) {
            MoveElement(element, newParent, newParent?.Nodes.Count ?? 0);
        }

        /// <summary>
        /// Detaches element from its current parent, if that parent is an HtmlElement, and then
        /// inserts it into newParent at index. The removal runs first so the element is not listed
        /// under two parents at once. The index refers to newParent as it is after the removal, and
        /// a value past the end is clamped: with three children, an index of 10 inserts at position
        /// 3. A null newParent leaves the element detached.
        /// </summary>
        public static void MoveElement(HtmlElement element, HtmlElement newParent, int index) {
            if (element.Parent is HtmlElement oldParent) {
                oldParent.Nodes.Remove(element);
            }
            if (newParent != null) {
                newParent.Nodes.Insert(index > newParent.Nodes.Count ? newParent.Nodes.Count : index, element);
            }
        }

        /// <summary>
        /// Adds text to parent's children without leaving two text nodes side by side. When the
        /// last child is already text, node's text is appended to that existing node and node
        /// itself is never attached to the tree. Otherwise node becomes the new last child. For
        /// example, children [&lt;b&gt;, "ab"] plus "cd" give [&lt;b&gt;, "abcd"].
        /// </summary>
        public static void AddTextNode(HtmlElement parent, HtmlText node) {
            if (parent.Nodes.Count > 0 && parent.Nodes[parent.Nodes.Count - 1].NodeType == HtmlNodeType.Text) {
                ((HtmlText) parent.Nodes[parent.Nodes.Count - 1]).Append(node.Text);
            } else {
                parent.Nodes.Add(node);
            }
        }

        /// <summary>
        /// Places text at index with the same merging idea as AddTextNode, but checks both
        /// neighbours. It first tries the text node just before index, appending to it; then the
        /// node at index, prepending to it. Only when neither neighbour is text is node inserted as
        /// a separate child. For example, children [&lt;i&gt;, "xy"] with index 1 and "ab" give
        /// [&lt;i&gt;, "abxy"]; in either merge case node itself stays detached.
        /// </summary>
        public static void InsertTextNode(HtmlElement parent, int index, HtmlText node) {
            // An empty list, or an index at or past the end, adds node directly as the new last
            // child, without checking whether the current last child is text.
            if (parent.Nodes.Count == 0 || index >= parent.Nodes.Count) {
                parent.Nodes.Add(node);
                return;
            }
            // The index > 0 test keeps the lookup of index - 1 inside the list.
            if (index > 0 && parent.Nodes[index - 1] is HtmlText previousText) {
                previousText.Append(node.Text);
            } else if (parent.Nodes[index] is HtmlText nextText) {
                nextText.Prepend(node.Text);
            } else {
                parent.Nodes.Insert(index < 0 ? 0 : index, node);
            }
        }

        /// <summary>
        /// Extension form that returns a new encoded string. Null and empty input are returned
        /// unchanged, and no StringBuilder is allocated for them. For example, "a&lt;b &amp; é"
        /// becomes "a&amp;lt;b &amp;amp; &amp;eacute;".
        /// </summary>
        public static string HtmlEncode(this string text) {
            if (string.IsNullOrEmpty(text)) {
                return text;
            }
            var output = new StringBuilder();
            HtmlEncode(text, output);
            return output.ToString();
        }

        /// <summary>
        /// Appends the encoded form of text to output, scanning one UTF-16 char at a time. Each
        /// char with a name in TryGetHtmlEntity becomes "&amp;name;", and a valid surrogate pair
        /// becomes one decimal reference. Any other char is copied as it is, so letters above 0xFF
        /// with no name, such as Cyrillic or CJK, stay literal. Nothing is appended for null or
        /// empty text.
        /// </summary>
        public static void HtmlEncode(string text, StringBuilder output) {
            if (string.IsNullOrEmpty(text)) {
                return;
            }

            for (int i = 0; i < text.Length; i++) {
                char c = text[i];
                if (TryGetHtmlEntity(c, out string entity)) {
                    output.Append('&');
                    output.Append(entity);
                    output.Append(';');
                } else {
                    int num = -1;
                    if (c >= (char) 0xA0 && c < (char) 0x100) {
                        num = c;
                    } else if (char.IsSurrogate(c)) {
                        // A valid surrogate pair becomes one decimal reference. For example,
                        // U+1F600 becomes "&#128512;", and i is moved past the low surrogate.
                        num = GetUnicodeScalarValue(text, ref i);
                        // An unpaired surrogate makes GetUnicodeScalarValue return U+FFFD without
                        // moving i. That value is below plane 1, so num is reset and the lone
                        // surrogate is copied to output unchanged.
                        if (num < UNICODE_PLANE01_START) {
                            num = -1;
                        }
                    }
                    // The number is formatted with the invariant culture, so the reference always
                    // uses ASCII digits whatever the current culture is.
                    if (num >= 0) {
                        output.Append('&');
                        output.Append('#');
                        output.Append(num.ToString(CultureInfo.InvariantCulture));
                        output.Append(';');
                    } else {
                        output.Append(c);
                    }
                }
            }
        }

        /// <summary>
        /// Returns the same string instance when there is nothing to decode: null, empty, or text
        /// with no '&amp;' and no surrogate. Otherwise it builds a new decoded string. For example,
        /// "5 &amp;lt; 6 &amp;amp;&amp;amp; x" becomes "5 &lt; 6 &amp;&amp; x".
        /// </summary>
        public static string HtmlDecode(string text) {
            if (string.IsNullOrEmpty(text) || !StringRequiresHtmlDecoding(text)) {
                return text;
            }
            var output = new StringBuilder();
            HtmlDecode(text, output);
            return output.ToString();
        }
        
        /// <summary>
        /// These are the stop chars for the scan after an '&amp;'. Reaching ';' first closes a
        /// reference, while reaching another '&amp;' first means the current '&amp;' does not start
        /// one.
        /// </summary>
        private static readonly char[] htmlEntityEndingChars = new char[] {';', '&'};
        /// <summary>
        /// Windows code page 1252, used only when a numeric reference falls in 0x80..0xFF. It is
        /// created once in the static initializer and shared by all calls.
        /// </summary>
        private static readonly Encoding ansiEncoding = Encoding.GetEncoding(1252);

        /// <summary>
        /// Appends the decoded form of text to output. Named references known to
        /// TryGetHtmlEntityCode, and decimal or hexadecimal numeric references, are replaced.
        /// Anything that does not parse is copied as written rather than rejected. A reference
        /// needs its closing ';', and names are matched case-sensitively, so "&amp;AMP;" is left
        /// alone.
        /// </summary>
        public static void HtmlDecode(string text, StringBuilder output) {
            if (string.IsNullOrEmpty(text)) {
                return;
            }
            // Text with no '&' and no surrogate is appended in a single call instead of char by
            // char.
            if (!StringRequiresHtmlDecoding(text)) {
                output.Append(text);
                return;
            }

            for (int i = 0; i < text.Length; i++) {
                char c = text[i];

                // Found '&'. Read until ';' or another '&', looking for a match.
                if (c == '&') {
                    int next = text.IndexOfAny(htmlEntityEndingChars, i + 1);
                    // IndexOfAny returns -1 when neither ';' nor '&' follows. If another '&' comes
                    // before any ';', this '&' is copied literally and scanning resumes at the
                    // next char, so "&a&amp;" keeps "&a" and decodes the second reference.
                    if (next > 0 && text[next] == ';') {
                        // entity is the text strictly between '&' and ';'. For "x&amp;y" with i =
                        // 1, next is 5 and entity is "amp". For "&;" it is empty; the named branch
                        // then fails the lookup and writes "&;" back.
                        string entity = text.Substring(i + 1, next - (i + 1));

                        // A lone "#" has length 1, so it goes to the named branch, where the
                        // lookup fails and "&#;" is written back.
                        if (entity.Length > 1 && entity[0] == '#') {
                            // Decode encoded character code
                            bool success;
                            uint parsed;
                            // Either 'x' or 'X' selects hex, so "&#x41;" and "&#X41;" both give
                            // 'A', and "&#65;" gives the same char in decimal. An empty digit
                            // string, as in "&#x;", or a value too large for uint fails the parse
                            // and leaves the text as it was.
                            if (entity[1] == 'x' || entity[1] == 'X') {
                                success = uint.TryParse(entity.Substring(2), NumberStyles.AllowHexSpecifier, NumberFormatInfo.InvariantInfo, out parsed);
                            } else {
                                success = uint.TryParse(entity.Substring(1), NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out parsed);
                            }
                            if (success) {
                                // A value is accepted only if it is a code point outside the
                                // surrogate block: below 0xD800, or from 0xE000 through 0x10FFFF.
                                // For example, "&#55296;" (0xD800) is rejected and stays literal.
                                // Zero passes, so "&#0;" yields a '\0' char.
                                success = parsed < 0xD800 || 0xDFFF < parsed && parsed <= 0x10ffff;
                            }
                            if (success) {
                                // output is limited to at most 2 chars in length.
                                if (parsed <= 0xFFFF) {
                                    // Numeric references in 0x80..0xFF are read as a single code
                                    // page 1252 byte rather than taken as a code point. For
                                    // example, &#128; becomes the euro sign, not U+0080.
                                    if (parsed >= 0x80 && parsed < 0x100) {
                                        output.Append(ansiEncoding.GetString(new byte[] { (byte) parsed }));
                                    } else {
                                        // Values up to 0x7F, and from 0x100 through 0xFFFF, map
                                        // directly to a single char.
                                        output.Append((char) parsed);
                                    }
                                } else {
                                    ConvertSmpToUtf16(parsed, out char high, out char low);
                                    output.Append(high);
                                    output.Append(low);
                                }
                                // Setting i to the index of ';' lets the loop increment resume
                                // just after the whole reference.
                                i = next;
                                continue;
                            }
                        } else {
                            // Any other content
                            i = next;
                            if (TryGetHtmlEntityCode(entity, out int code)) {
                                // Reusing c lets the shared Append at the end of the loop write
                                // the decoded char. The cast is lossless because every code in the
                                // table is below 0x10000.
                                c = (char) code;
                            } else {
                                output.Append('&');
                                output.Append(entity);
                                output.Append(';');
                                continue;
                            }
                        }
                    }
                }

                // This Append is reached for ordinary chars, for an '&' with no ';' ahead or with
                // another '&' first, for named references that decoded, and for numeric references
                // that failed parsing or the range check. In that last case only the '&' is
                // written here, and later iterations copy the chars after it, so "&#xZZ;" stays as
                // text.
                output.Append(c);
            }
        }

        /// <summary>
        /// Null and empty input are returned unchanged; anything else builds a new string. For
        /// example, "a b/é€" becomes "a+b%2F%E9%E2%82%AC".
        /// </summary>
        public static string UrlEncode(string text) {
            if (string.IsNullOrEmpty(text)) {
                return text;
            }
            var output = new StringBuilder();
            UrlEncode(text, output);
            return output.ToString();
        }

        /// <summary>
        /// Percent-encodes in form style. Safe chars pass through, a space becomes '+', chars from
        /// 0x00 to 0xFF become one %XX taken from their char value, and higher chars become one %XX
        /// per UTF-8 byte. Chars 0x80..0xFF are therefore written as a single byte, not in their
        /// two-byte UTF-8 form. Unlike the string overload, this one has no null check, and
        /// text.Length throws on null.
        /// </summary>
        public static void UrlEncode(string text, StringBuilder output) {
            for (int i = 0; i < text.Length; i++) {
                char c = text[i];
                if (IsUrlSafe(c)) {
                    output.Append(c);
                } else if (c == ' ') {
                    output.Append('+');
                } else if (c > (char) 0xFF) {
                    // A surrogate pair is encoded together so that UTF-8 sees the full code point;
                    // for example, U+1F600 becomes "%F0%9F%98%80". The i += count - 1 step then
                    // skips the low surrogate. A high surrogate with no partner is encoded on its
                    // own.
                    int count = char.IsSurrogatePair(text, i) ? 2 : 1;
                    foreach (byte b in Encoding.UTF8.GetBytes(text.Substring(i, count))) {
                        output.Append('%');
                        output.Append(b.ToString("X2", CultureInfo.InvariantCulture));
                    }
                    i += count - 1;
                } else {
                    output.Append('%');
                    // Casting to byte keeps the exact char value, because this branch only sees
                    // chars up to 0xFF. The "X2" format pads to two uppercase hex digits, so '\n'
                    // becomes "%0A".
                    output.Append(((byte) c).ToString("X2", CultureInfo.InvariantCulture));
                }
            }
        }

        /// <summary>
        /// Null and empty input are returned unchanged; anything else is decoded into a new string.
        /// </summary>
        public static string UrlDecode(string text) {
            if (string.IsNullOrEmpty(text)) {
                return text;
            }
            var output = new StringBuilder();
            UrlDecode(text, output);
            return output.ToString();
        }

        /// <summary>
        /// Reverses the form-style scheme: '+' becomes a space, and each "%XX" becomes the single
        /// char with that byte value. Bytes are not regrouped as UTF-8, so "%E2%82%AC" yields the
        /// three chars U+00E2, U+0082 and U+00AC, while "%E9" yields 'é'. A literal plus sign has
        /// to arrive as "%2B" to survive decoding.
        /// </summary>
        public static void UrlDecode(string text, StringBuilder output) {
            for (int i = 0; i < text.Length; i++) {
                char c = text[i];
                if (c == '+') {
                    output.Append(' ');
                } else if (c == '%') {
                    // Exactly two chars after the '%' are parsed as hex. If fewer than two chars
                    // follow, Substring throws ArgumentOutOfRangeException; if they are not hex
                    // digits, byte.Parse throws FormatException; neither exception is caught here.
                    // The i += 2, together with the loop increment, steps past both digits.
                    output.Append((char) byte.Parse(text.Substring(i + 1, 2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture));
                    i += 2;
                } else {
                    output.Append(c);
                }
            }
        }

        /// <summary>
        /// Filters text without decoding it; the result is still Base64 text. Tab, LF, CR and space
        /// are dropped, and a '%' is dropped together with the two chars after it. Every other char
        /// is kept, including '\v' and '\f'. For example, "QU J D\r\n%3D" becomes "QUJD". A null
        /// text throws when Length is read.
        /// </summary>
        public static string SafeBase64Decode(string text) {
            var sb = new StringBuilder();
            for (int i = 0; i < text.Length; i++) {
                // neutralize chars that invalidate the Base64 encoding and would require an exception to be thrown
                char c = text[i];
                switch (c) {
                    case '\t':  // 0x09
                    case '\n':  // 0x0A
                    case '\r':  // 0x0D
                    case ' ':   // 0x20
                        // continue goes straight to the next char, so these four chars are never
                        // appended.
                        continue;
                    // Unlike the four chars above, '\v' and '\f' are appended unchanged.
                    case '\v':  // 0x0B
                    case '\f':  // 0x0C
                        sb.Append(c);
                        break;
                    default: {
                        if (c == '%') {
                            // Skipping two chars drops a percent-escape such as "%3D" as a whole.
                            // Near the end of the string the skip can move i past Length, which
                            // simply ends the loop.
                            i += 2;
                        } else {
                            sb.Append(c);
                        }
                        break;
                    }
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// These are the five chars HTML treats as whitespace. They must stay in ascending order,
        /// because IsWhitespaceChar binary-searches this array; TryParseColor also trims with it.
        /// </summary>
        public static readonly char[] WhitespaceChars = new char[] {
            '\t',   // 0x09
            '\n',   // 0x0A
            '\f',   // 0x0C
            '\r',   // 0x0D
            ' '     // 0x20
        };

        /// <summary>
        /// Parses a CSS-style color into 0xAARRGGBB packed in an int. After trimming, the accepted
        /// forms are '#' followed by hex digits, "rgb(r,g,b)", "rgba(r,g,b,a)", a name from Colors,
        /// and "transparent"; prefixes and names are matched ignoring case. Hex, rgb and named
        /// colors all get alpha 0xFF, and on failure colorArgb is 0. value must not be null,
        /// because Trim is called on it first.
        /// </summary>
        public static bool TryParseColor(string value, out int colorArgb) {

            // Trim removes only the five HTML whitespace chars, so a value padded with '\v' or
            // NBSP will not match any form.
            value = value.Trim(WhitespaceChars);
            // Any value starting with "hsl", in any letter case, skips every branch and returns
            // false.
            if (!value.StartsWith("hsl", StringComparison.OrdinalIgnoreCase)) {
                // For "#f80", the three digits are doubled to "ff8800" and the result is
                // 0xFFFF8800. Any other length goes to int.TryParse as it is, so "#fff0" gives
                // 0xFF00FFF0. At most eight hex digits fit in an int, and the alpha byte is forced
                // to 0xFF in every case.
                if (value.Length > 0 && value[0] == '#') {
                    value = value.Substring(1);
                    if (value.Length == 3) {
                        value = new string(new char[] { value[0], value[0], value[1], value[1], value[2], value[2] });
                    }
                    if (int.TryParse(value, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out int result)) {
                        colorArgb = unchecked((int) 0xFF000000) | result;
                        return true;
                    }
                }
                else if (value.StartsWith("rgb(", StringComparison.OrdinalIgnoreCase) && value.EndsWith(")", StringComparison.Ordinal)) {
                    // The text between "rgb(" and the final ")" is split on commas, and each part
                    // is parsed by StyleUtility.TryParseNumber; any count other than three fails.
                    // Each channel is cast to byte, which keeps only its low eight bits, so a
                    // value of 300 becomes 44.
                    string[] split = value.Substring(4, value.Length - 5).Split(',');
                    if (split.Length == 3 && StyleUtility.TryParseNumber(split[0], out int red)
                            && StyleUtility.TryParseNumber(split[1], out int green)
                            && StyleUtility.TryParseNumber(split[2], out int blue)) {
                        // If the parts of "rgb(255,128,0)" parse as those numbers, this gives
                        // 0xFF000000 | 0xFF0000 | 0x8000 | 0x00 = 0xFFFF8000.
                        colorArgb = unchecked((int) 0xFF000000) | ((byte) red << 16) | ((byte) green << 8) | (byte) blue;
                        return true;
                    }
                }
                else if (value.StartsWith("rgba(", StringComparison.OrdinalIgnoreCase) && value.EndsWith(")", StringComparison.Ordinal)) {
                    // Works like rgb but needs four parts. The fourth part is taken as an integer,
                    // goes through the same byte cast as the color channels, and is placed in the
                    // top byte, so "rgba(0,0,255,128)" gives 0x800000FF.
                    string[] split = value.Substring(5, value.Length - 6).Split(',');
                    if (split.Length == 4 && StyleUtility.TryParseNumber(split[0], out int red)
                            && StyleUtility.TryParseNumber(split[1], out int green)
                            && StyleUtility.TryParseNumber(split[2], out int blue)
                            && StyleUtility.TryParseNumber(split[3], out int alpha)) {
                        colorArgb = ((byte) alpha << 24) | ((byte) red << 16) | ((byte) green << 8) | (byte) blue;
                        return true;
                    }
                } else {
                    // The name lookup ignores case through Colors' comparer, so "navy" and "NAVY"
                    // both give 0xFF000080. Table values hold only RGB, and the alpha byte is
                    // added here.
                    if (Colors.TryGetValue(value, out int result)) {
                        colorArgb = result | unchecked((int) 0xFF000000);
                        return true;
                    }
                    // This is checked only after Colors misses. It gives white with zero alpha,
                    // 0x00FFFFFF, so the value is nonzero and only its alpha byte marks it as
                    // transparent.
                    if (value.Equals("transparent", StringComparison.OrdinalIgnoreCase)) {
                        colorArgb = unchecked((int) 0x00FFFFFF);
                        return true;
                    }
                }
            }

            // Reached for hsl forms, for malformed hex, rgb or rgba values, and for unknown names;
            // on every failure the out value is set to 0.
            colorArgb = 0;
            return false;
        }

        /// <summary>
        /// Maps named colors to 0xRRGGBB values with no alpha; TryParseColor adds the alpha byte.
        /// The inner dictionary uses StringComparer.OrdinalIgnoreCase, so lookups ignore case, and
        /// adding a key that already exists in any letter case makes the initializer throw and the
        /// whole class fail to load. Some values appear under both spellings, such as Gray and
        /// Grey. The names after the SystemColors comment map to fixed RGB values.
        /// </summary>
        public static readonly ReadOnlyDictionary<string, int> Colors = new ReadOnlyDictionary<string, int>(new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase) {
            { "AliceBlue", 0xF0F8FF },
            { "AntiqueWhite", 0xFAEBD7 },
            { "Aqua", 0x00FFFF },
            { "Aquamarine", 0x7FFFD4 },
            { "Azure", 0xF0FFFF },
            { "Beige", 0xF5F5DC },
            { "Bisque", 0xFFE4C4 },
            { "Black", 0x000000 },
            { "BlanchedAlmond", 0xFFEBCD },
            { "Blue", 0x0000FF },
            { "BlueViolet", 0x8A2BE2 },
            { "Brown", 0xA52A2A },
            { "BurlyWood", 0xDEB887 },
            { "CadetBlue", 0x5F9EA0 },
            { "Chartreuse", 0x7FFF00 },
            { "Chocolate", 0xD2691E },
            { "Coral", 0xFF7F50 },
            { "CornflowerBlue", 0x6495ED },
            { "Cornsilk", 0xFFF8DC },
            { "Crimson", 0xDC143C },
            { "Cyan", 0x00FFFF },
            { "DarkBlue", 0x00008B },
            { "DarkCyan", 0x008B8B },
            { "DarkGoldenRod", 0xB8860B },
            { "DarkGray", 0xA9A9A9 },
            { "DarkGrey", 0xA9A9A9 },
            { "DarkGreen", 0x006400 },
            { "DarkKhaki", 0xBDB76B },
            { "DarkMagenta", 0x8B008B },
            { "DarkOliveGreen", 0x556B2F },
            { "DarkOrange", 0xFF8C00 },
            { "DarkOrchid", 0x9932CC },
            { "DarkRed", 0x8B0000 },
            { "DarkSalmon", 0xE9967A },
            { "DarkSeaGreen", 0x8FBC8F },
            { "DarkSlateBlue", 0x483D8B },
            { "DarkSlateGray", 0x2F4F4F },
            { "DarkSlateGrey", 0x2F4F4F },
            { "DarkTurquoise", 0x00CED1 },
            { "DarkViolet", 0x9400D3 },
            { "DeepPink", 0xFF1493 },
            { "DeepSkyBlue", 0x00BFFF },
            { "DimGray", 0x696969 },
            { "DimGrey", 0x696969 },
            { "DodgerBlue", 0x1E90FF },
            { "FireBrick", 0xB22222 },
            { "FloralWhite", 0xFFFAF0 },
            { "ForestGreen", 0x228B22 },
            { "Fuchsia", 0xFF00FF },
            { "Gainsboro", 0xDCDCDC },
            { "GhostWhite", 0xF8F8FF },
            { "Gold", 0xFFD700 },
            { "GoldenRod", 0xDAA520 },
            { "Gray", 0x808080 },
            { "Grey", 0x808080 },
            { "Green", 0x008000 },
            { "GreenYellow", 0xADFF2F },
            { "HoneyDew", 0xF0FFF0 },
            { "HotPink", 0xFF69B4 },
            { "IndianRed", 0xCD5C5C },
            { "Indigo", 0x4B0082 },
            { "Ivory", 0xFFFFF0 },
            { "Khaki", 0xF0E68C },
            { "Lavender", 0xE6E6FA },
            { "LavenderBlush", 0xFFF0F5 },
            { "LawnGreen", 0x7CFC00 },
            { "LemonChiffon", 0xFFFACD },
            { "LightBlue", 0xADD8E6 },
            { "LightCoral", 0xF08080 },
            { "LightCyan", 0xE0FFFF },
            { "LightGoldenRodYellow", 0xFAFAD2 },
            { "LightGray", 0xD3D3D3 },
            { "LightGrey", 0xD3D3D3 },
            { "LightGreen", 0x90EE90 },
            { "LightPink", 0xFFB6C1 },
            { "LightSalmon", 0xFFA07A },
            { "LightSeaGreen", 0x20B2AA },
            { "LightSkyBlue", 0x87CEFA },
            { "LightSlateGray", 0x778899 },
            { "LightSlateGrey", 0x778899 },
            { "LightSteelBlue", 0xB0C4DE },
            { "LightYellow", 0xFFFFE0 },
            { "Lime", 0x00FF00 },
            { "LimeGreen", 0x32CD32 },
            { "Linen", 0xFAF0E6 },
            { "Magenta", 0xFF00FF },
            { "Maroon", 0x800000 },
            { "MediumAquaMarine", 0x66CDAA },
            { "MediumBlue", 0x0000CD },
            { "MediumOrchid", 0xBA55D3 },
            { "MediumPurple", 0x9370DB },
            { "MediumSeaGreen", 0x3CB371 },
            { "MediumSlateBlue", 0x7B68EE },
            { "MediumSpringGreen", 0x00FA9A },
            { "MediumTurquoise", 0x48D1CC },
            { "MediumVioletRed", 0xC71585 },
            { "MidnightBlue", 0x191970 },
            { "MintCream", 0xF5FFFA },
            { "MistyRose", 0xFFE4E1 },
            { "Moccasin", 0xFFE4B5 },
            { "NavajoWhite", 0xFFDEAD },
            { "Navy", 0x000080 },
            { "OldLace", 0xFDF5E6 },
            { "Olive", 0x808000 },
            { "OliveDrab", 0x6B8E23 },
            { "Orange", 0xFFA500 },
            { "OrangeRed", 0xFF4500 },
            { "Orchid", 0xDA70D6 },
            { "PaleGoldenRod", 0xEEE8AA },
            { "PaleGreen", 0x98FB98 },
            { "PaleTurquoise", 0xAFEEEE },
            { "PaleVioletRed", 0xDB7093 },
            { "PapayaWhip", 0xFFEFD5 },
            { "PeachPuff", 0xFFDAB9 },
            { "Peru", 0xCD853F },
            { "Pink", 0xFFC0CB },
            { "Plum", 0xDDA0DD },
            { "PowderBlue", 0xB0E0E6 },
            { "Purple", 0x800080 },
            { "RebeccaPurple", 0x663399 },
            { "Red", 0xFF0000 },
            { "RosyBrown", 0xBC8F8F },
            { "RoyalBlue", 0x4169E1 },
            { "SaddleBrown", 0x8B4513 },
            { "Salmon", 0xFA8072 },
            { "SandyBrown", 0xF4A460 },
            { "SeaGreen", 0x2E8B57 },
            { "SeaShell", 0xFFF5EE },
            { "Sienna", 0xA0522D },
            { "Silver", 0xC0C0C0 },
            { "SkyBlue", 0x87CEEB },
            { "SlateBlue", 0x6A5ACD },
            { "SlateGray", 0x708090 },
            { "SlateGrey", 0x708090 },
            { "Snow", 0xFFFAFA },
            { "SpringGreen", 0x00FF7F },
            { "SteelBlue", 0x4682B4 },
            { "Tan", 0xD2B48C },
            { "Teal", 0x008080 },
            { "Thistle", 0xD8BFD8 },
            { "Tomato", 0xFF6347 },
            { "Turquoise", 0x40E0D0 },
            { "Violet", 0xEE82EE },
            { "Wheat", 0xF5DEB3 },
            { "White", 0xFFFFFF },
            { "WhiteSmoke", 0xF5F5F5 },
            { "Yellow", 0xFFFF00 },
            { "YellowGreen", 0x9ACD32 },

            // SystemColors
            { "ActiveBorder", 0xFFFFFF },
            { "ActiveCaption", 0xCCCCCC },
            { "AppWorkspace", 0xFFFFFF },
            { "Background", 0x6363CE },
            { "ButtonFace", 0xDDDDDD },
            { "ButtonHighlight", 0xDDDDDD },
            { "ButtonShadow", 0x888888 },
            { "ButtonText", 0x000000 },
            { "CaptionText", 0x000000 },
            { "GrayText", 0x808080 },
            { "Highlight", 0xB5D5FF },
            { "HighlightText", 0x000000 },
            { "InactiveBorder", 0xFFFFFF },
            { "InactiveCaption", 0xFFFFFF },
            { "InactiveCaptionText", 0x7F7F7F },
            { "InfoBackground", 0xFBFCC5 },
            { "InfoText", 0x000000 },
            { "Menu", 0xF7F7F7 },
            { "MenuText", 0x000000 },
            { "Scrollbar", 0xFFFFFF },
            { "ThreeDDarkShadow", 0x666666 },
            { "ThreeDFace", 0xC0C0C0 },
            { "ThreeDHighlight", 0xDDDDDD },
            { "ThreeDLightShadow", 0xC0C0C0 },
            { "ThreeDShadow", 0x888888 },
            { "Window", 0xFFFFFF },
            { "WindowFrame", 0xCCCCCC },
            { "WindowText", 0x000000 }

        });
    }
}
