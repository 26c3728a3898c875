namespace External.IO {
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Resources;
using System.Runtime.CompilerServices;
using Microsoft.Win32.SafeHandles;
    internal static partial class StreamUtilities
    {
        /// <summary>
        /// Opens the URI through a web request created for its scheme.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Stream Open(Uri uri)
        {

            // Use the Web APIs to get the content
            WebRequest request =  WebRequest.Create(uri);
            request.ConnectionGroupName = kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3236);

            // The response is wrapped so that disposing the returned stream disposes the web
            // response as well.
            return  new WebResponseStream(request.GetResponse());
        }

        /// <summary>
        ///     Static helper which opens a stream. Only file and http are really supported - caller
        ///     should ensure the srcUri is one of these scheems - e.g. Do a CheckUriFile...
        /// </summary>
        /// <param name="path"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Stream Open(string path, bool mustBeSeekableStream = false)
        {
            Stream stream;
            // A relative path is accepted here but must still pass CheckUri below.
            Uri uri = new Uri(path, UriKind.RelativeOrAbsolute);
            //We don't have file format neutral API in pure WCP yet to convert an uri to 
            //a file name. I added the check below based on StorageInfo.CheckUri. 
            if (!CheckUri(uri))
                throw new IOException(SR.Get(SRID.XamlSecurityTrustUriAsFileOnly));

            if ( uri.IsFile)
            {
                // Unless a seekable stream is demanded, other processes may delete the file while
                // it is open.
                FileShare fileAccess = (mustBeSeekableStream) ?  FileShare.Read : FileShare.Read | FileShare.Delete;
                stream = new FileStream(uri.LocalPath, FileMode.Open, FileAccess.Read, fileAccess);
            }
            else
            {
                // Non-file URIs go through the web request overload.
                stream = Open(uri);
            }
            return (stream);
        }




        [MethodImpl(MethodImplOptions.NoInlining)]
        public static MemoryStream ReadAll(Uri uri)
        {
            // The source stream is disposed after copying; the caller owns the returned
            // MemoryStream.
            using (Stream source = StreamUtilities.Open(uri))
            {
                return  StreamUtilities.ReadAll(source);
            }
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static MemoryStream ReadAll(string path)
        {
            using (Stream source = StreamUtilities.Open(path))
            {
                return  StreamUtilities.ReadAll(source);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static MemoryStream ReadAll(Stream stream)
        {
            MemoryStream mstream = new MemoryStream();
            StreamUtilities.CopyStream(stream, mstream);
            // Rewound so the caller reads from the start without seeking first.
            mstream.Position = 0;
            return (mstream);

        }


        /// <summary>Copies contents of source to destination</summary>
        /// <param name="source">source (input) stream to copy from</param>
        /// <param name="destination">destination (output) stream to copy to</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void WriteAll(Stream source, Stream destination)
        {

             StreamUtilities.CopyStream(source, destination);

        }


        /// <summary>
        ///     Checks that the URI has either a file or http(s)  scheme. Used by Load() on API that return
        ///     a stream. Not called by API that return a XMLReader since XmlReader does its own checks.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool CheckUri(Uri uri)
        {
            // UNC paths count as file access; any other scheme is rejected.
            bool isValid = (uri.IsFile || uri.IsUnc )
                            || (uri.Scheme == Uri.UriSchemeHttp)
                            || (uri.Scheme == Uri.UriSchemeHttps);

            // Relative URIs are never valid here, yet only absolute ones trip the assertion in
            // debug builds.
            Debug.Assert(!uri.IsAbsoluteUri || isValid);

            return  isValid;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void CopyStream(Stream source, Stream destination)
        {
            Byte[] buf = new Byte[StreamUtilities.BufferSize];
            int read;
            // Copies until Read returns 0, from the source's current position; nothing is flushed
            // or rewound.
            while (0 < (read = source.Read(buf, 0, buf.Length)))
                destination.Write(buf, 0, read);
        }
    }
}
