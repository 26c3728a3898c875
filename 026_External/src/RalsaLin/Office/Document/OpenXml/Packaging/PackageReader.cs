/*
 * Opens an existing package for reading. The constructor records every part URI with its content
 * type in Parts, and ReadPart opens one part by path and hands its stream to a caller's callback.
 */
using External.Collections;
using External.Core;
using System;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.OpenXml.Packaging
{
    internal sealed class PackageReader : PackageBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public PackageReader(Package package)
            : base(package)
        {
            this.GetAllParts();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void GetAllParts()
        {
            // Keys are the part URIs as strings, such as /word/document.xml.
            this.Parts = new ReadOnlyDictionary<string, string>(this.Package.GetParts().ToDictionary(part => part.Uri.ToString(), part => part.ContentType));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool ReadPart(string path, Action<Stream> reader)
        {
            RequireArgument.NotNull(path, "path");
            RequireArgument.NotNull(reader, "reader");
            // The path is taken as a relative URI, such as /word/styles.xml.
            Uri uri = new Uri(path, UriKind.Relative);

            // A missing part returns false without calling the reader.
            if (!this.Package.PartExists(uri))
                return false;

            // The stream is opened read-only and disposed as soon as the reader returns, so the
            // reader must not keep it.
            using (Stream stream = this.Package.GetPart(uri).GetStream(FileMode.Open, FileAccess.Read))
                reader(stream);

            return true;
        }
    }
}
