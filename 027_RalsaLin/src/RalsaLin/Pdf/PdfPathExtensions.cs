using System;
using System.IO;
using System.Net;

namespace RalsaLin.Pdf
{
    internal static class PdfPathExtensions
    {
        /// <summary>
        /// Opens a file path or an absolute URI (read from the web when it is not a file), and
        /// tells the URI that the path resolved to. With write the file is opened for writing,
        /// with create made anew.
        /// </summary>
        public static Stream Open(this string path, bool write, bool create, out Uri uri)
        {
            if (path == null)
                throw new ArgumentNullException(nameof(path));
            if (!Uri.TryCreate(path, UriKind.Absolute, out uri) || uri.IsFile)
            {
                uri = new Uri(Path.GetFullPath(uri != null && uri.IsFile ? uri.LocalPath : path));
                if (!write)
                    return new FileStream(uri.LocalPath, FileMode.Open, FileAccess.Read, FileShare.Read);
                return new FileStream(uri.LocalPath, create ? FileMode.Create : FileMode.OpenOrCreate, FileAccess.ReadWrite);
            }
            if (write)
                throw new NotSupportedException("Only a file can be opened for writing.");
            var request = WebRequest.Create(uri);
            var response = request.GetResponse();
            var stream = new MemoryStream();
            using (var responseStream = response.GetResponseStream())
                responseStream.CopyTo(stream);
            response.Close();
            stream.Position = 0;
            return stream;
        }
    }
}
