/*
 * Expands self-closing elements into start/end tag pairs and changes nothing else. For example,
 * <Transform Algorithm="x" /> becomes <Transform Algorithm="x"></Transform>. The first pass also
 * drops the whitespace before "/>".
 */
using System.Text.RegularExpressions;
namespace RalsaLin.Cryptography.Xml
{
    internal static class XmlCanonicalizer
    {
        public const string Method = "http://www.w3.org/TR/2001/REC-xml-c14n-20010315";
        public static string Canonicalize(string xml)
        {
            xml = Regex.Replace(xml, "<([0-9a-zA-z:]+)([^>]*)[\\s]+\\/>", "<$1$2></$1>");
            return Regex.Replace(xml, "<([0-9a-zA-z:]+)([^>]*)\\/>", "<$1$2></$1>");
        }
    }
}
