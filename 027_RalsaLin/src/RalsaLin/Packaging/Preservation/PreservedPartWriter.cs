/*
 * Part writer that copies a PreservedPart's stored bytes to the part stream unchanged. It mirrors
 * PreservedPartReader, which fills that data.
 */
using System;
using System.IO;

namespace RalsaLin.Packaging.Preservation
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
			get
			{
				// This writer exposes no package writer, and asking for one throws.
				throw new NotSupportedException();
			}
		}
		public override object Value
		{
			get
			{
				return this.preservedPart;
			}
		}
		protected override void Write(Stream stream)
		{
			// Requires Data to have been set by PreservedPart.Write beforehand.
			stream.Write(this.preservedPart.Data, 0, this.preservedPart.Data.Length);
		}
	}
}
