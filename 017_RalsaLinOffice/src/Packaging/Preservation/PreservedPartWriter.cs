/*
 * Writes a PreservedPart's stored bytes back out unchanged as a part's content. Data must already
 * have been set through the part's Write, since the whole array is copied to the stream.
 */
using System;
using System.IO;

namespace RalsaLin.Office.Packaging.Preservation
{
    internal sealed class PreservedPartWriter : PartWriter
    {
        private readonly PreservedPart preservedPart;

        public PreservedPartWriter(Part part, PreservedPart preservedPart)
            : base(part)
        {
            this.preservedPart = preservedPart;
        }

        protected override PackageWriter PackageWriterCore
        {
            // Throws NotSupportedException, because this writer offers no PackageWriter.
            get { throw new NotSupportedException(); }
        }

        public override object Value
        {
            get { return this.preservedPart; }
        }

        protected override void Write(Stream stream)
        {
            stream.Write(this.preservedPart.Data, 0, this.preservedPart.Data.Length);
        }
    }
}
