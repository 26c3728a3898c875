/*
 * Part reader that loads a part's stream into a given PreservedPart and returns that PreservedPart
 * as its value, so the raw content survives a round trip.
 */
using System;
using System.IO;

namespace RalsaLin.Packaging.Preservation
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
			get
			{
				// This reader exposes no package reader, and asking for one throws.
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
		protected override void Read(Stream stream)
		{
			// Storing the data also freezes any relationships already added to the preserved part.
			this.preservedPart.Write(stream);
		}
	}
}
