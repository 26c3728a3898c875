/*
 * Adds parts to a package being written. Each part is created, its stream is handed to a callback
 * that fills it, and the stream is then flushed and closed. The overload with a relationship type
 * and id also adds a package-level relationship to the new part.
 */
using External.Core;
using System;
using System.Collections.Generic;
using System.IO.Packaging;
using System.Runtime.CompilerServices;
using System.IO;

namespace RalsaLin.Office.Document.OpenXml.Packaging
{
    internal sealed class PackageWriter : PackageBase
    {
        IDictionary<string, string> partsInternal;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public PackageWriter(Package package)
            : base(package)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CreateDefaultContentType()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CreatePart(string path, string contentType, Action<Stream> actionOnPart, bool compress = true)
        {
            if (!compress)
                this.CreateDefaultContentType();

            Uri partUri = new Uri(path, UriKind.Relative);
            // Compression is Normal or NotCompressed depending on compress. Package.CreatePart
            // throws if a part with the same URI already exists.
            PackagePart packagePart = this.Package.CreatePart(partUri, contentType, compress ? CompressionOption.Normal : CompressionOption.NotCompressed);
            using (Stream stream = packagePart.GetStream())
            {
                // The flush before disposal pushes everything the callback wrote into the part.
                actionOnPart(stream);
                stream.Flush();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CreatePart(string path, string contentType, string relationshipType, string relationshipId,
            Action<Stream> actionOnPart, bool compress = true)
        {
            this.CreatePart(path, contentType, actionOnPart, compress);

            // The relationship is added only after the part is written, so a callback that throws
            // leaves no relationship behind. The id must be unique among the package
            // relationships.
            this.Package.CreateRelationship(new Uri(path, UriKind.Relative), TargetMode.Internal, relationshipType, relationshipId);
        }
    }
}
