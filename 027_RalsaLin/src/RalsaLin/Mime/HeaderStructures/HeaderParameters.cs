/*
 * Lowercase MIME header parameter names, such as the charset and boundary of Content-Type and the
 * filename, dates and size of Content-Disposition.
 */
namespace RalsaLin.Mime.HeaderStructures
{
    internal static class HeaderParameters
    {
        public const string Charset = "charset";
        public const string Boundary = "boundary";
        public const string Name = "name";
        public const string Protocol = "protocol";
        public const string FileName = "filename";
        public const string CreationDate = "creation-date";
        public const string ModificationDate = "modification-date";
        public const string ReadDate = "read-date";
        public const string Size = "size";
    }
}
