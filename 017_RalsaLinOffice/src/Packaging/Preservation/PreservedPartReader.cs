/*
 * Reads a part's stream into a PreservedPart and returns that same object as Value, so the caller
 * receives the captured bytes rather than a parsed model.
 */
using System;
using System.IO;

namespace RalsaLin.Office.Packaging.Preservation
{
    internal sealed class PreservedPartReader : PartReader
    {
        private readonly PreservedPart preservedPart;

        public PreservedPartReader(Part part, PreservedPart preservedPart)
            : base(part)
        {
            this.preservedPart = preservedPart;
        }

        protected override PackageReader PackageReaderCore
        {
            // Throws NotSupportedException, so code that needs a PackageReader cannot go through
            // this reader.
            get { throw new NotSupportedException(); }
        }

        public override object Value
        {
            get { return this.preservedPart; }
        }

        protected override void Read(Stream stream)
        {
            this.preservedPart.Write(stream);
        }
    }
}
