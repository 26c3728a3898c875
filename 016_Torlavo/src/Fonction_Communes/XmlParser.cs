// The XML helper that C_Detail_Chiffrage_Batiprix calls (Drawing.Funcs.XmlParser).
// ReplacingBadXMlChar escapes the characters that XML text cannot hold as they are.
namespace Torlavo.Drawing.Funcs
{
    public static class XmlParser
    {
        public static string ReplacingBadXMlChar(string texte) => System.Security.SecurityElement.Escape(texte ?? "");
    }
}
