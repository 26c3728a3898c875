/*
 * Carries a part kept from a loaded package: its path, its content type and its bytes in a
 * MemoryStream, all set once by the constructor. OpenXmlWriter copies Stream into a new part when
 * it writes a preserved constant part.
 */
using System.IO;
using System.Runtime.CompilerServices;
using External.Collections;
using External.Core;
using External.Diagnostics.CodeContracts;

namespace RalsaLin.Office.Document.OpenXml.Preservation
{
    internal sealed class PreservedPart
    {
        string path;
        string contentType;
        /// <summary>
        /// The stream is shared, not copied. Copying it out reads from its current position and
        /// moves that position to the end.
        /// </summary>
        MemoryStream stream;

        public string Path
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.path;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.path = value;
            }
        }

        public string ContentType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.contentType;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.contentType = value;
            }
        }

        public MemoryStream Stream
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.stream;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.stream = value;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public PreservedPart(string path, string contentType, MemoryStream stream)
        {
            // No argument is checked, so null values are stored as given.
            this.Path = path;
            this.ContentType = contentType;
            this.Stream = stream;
        }
    }
}
