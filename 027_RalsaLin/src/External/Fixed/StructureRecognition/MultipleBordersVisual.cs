/*
 * Holds one SingleBorderVisual per supported border type in an array that runs parallel to the
 * supported-type list, and the indexer addresses it by type. It has no text and default bounds.
 */
using System.Collections.Generic;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	internal sealed class MultipleBordersVisual : ContentVisual
	{
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] 
		private readonly SingleBorderVisual[] borders;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly IList<SingleBorderType> supportedBorderTypes;

		public MultipleBordersVisual(IList<SingleBorderType> supportedBorderTypes) : base(default(Rectangle))
		{
			// Each slot stays null until it is set through the indexer.
			this.borders = new SingleBorderVisual[supportedBorderTypes.Count];
			this.supportedBorderTypes = supportedBorderTypes;
		}

		public override VisualType VisualType
		{
			get { return VisualType.MultipleBorders; }
		}

		public IEnumerable<SingleBorderType> SupportedBorderTypes
		{
			get
			{
				// Yielding each type exposes the types without handing out the list itself.
				foreach (var type in this.supportedBorderTypes)
					yield return type;
			}
		}

		public SingleBorderVisual this[SingleBorderType type]
		{
			// A type missing from the list makes IndexOf return -1, which throws
			// IndexOutOfRangeException here.
			get { return this.borders[supportedBorderTypes.IndexOf(type)]; }
			set { this.borders[supportedBorderTypes.IndexOf(type)] = value; }
		}

		public override string ToText()
		{
			return string.Empty;
		}
	}
}
