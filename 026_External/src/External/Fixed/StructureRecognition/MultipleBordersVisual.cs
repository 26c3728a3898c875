using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Represents the content visual that has multiple single borders.
	/// </summary>
	internal sealed class MultipleBordersVisual : ContentVisual
	{
		/// <summary>
		/// The field is readonly, so the array itself is fixed after construction; the indexer
		/// setter can only change its elements.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly SingleBorderVisual[] borders;

		/// <summary>
		/// This lists the border types the indexer accepts, and SupportedBorderTypes exposes it
		/// only as an enumeration.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly IList<SingleBorderType> supportedBorderTypes;

		#region Properties

		/// <summary>
		/// Gets the type of visual element.
		/// </summary>

		public override VisualType VisualType
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			[SuppressMessage( "Microsoft.Design", "CA1065:DoNotRaiseExceptionsInUnexpectedLocations" )]
			get
			{
				return VisualType.MultipleBorders;
			}
		}

		/// <summary>
		/// Gets all supported border types that are available.
		/// </summary>

		public IEnumerable<SingleBorderType> SupportedBorderTypes
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return null;
			}
		}

		/// <summary>
		/// The indexer is keyed by border type, so each visual holds at most one single border per
		/// supported type.
		/// </summary>
		public SingleBorderVisual this [ SingleBorderType type ]
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return null;
			}
	
			[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
			}
		}

		#endregion

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override string ToText()
		{
			return null;
		}
	}
}
