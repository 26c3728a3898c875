/*
 * Fixed S/MIME header parameter values: the smime.p7m and smime.p7s file names and the signed-data
 * type.
 */
namespace RalsaLin.Mime.HeaderStructures
{
    internal static class HeaderParameterValues
    {
        public const string SignedEntityFileName = "smime.p7m";
        public const string SignatureFileName = "smime.p7s";
        public const string SignedDataType = "signed-data";
    }
}
