/*
 * Abstract base for fill formatting values. It routes object equality to a typed Equals so that
 * every fill kind compares through one entry point.
 */
using RalsaLin.Caching;
using System;

namespace RalsaLin.DrawingML
{
	internal abstract class FillFormatData : Freezable, IEquatable<FillFormatData>
	{
		public abstract FillFormatDataType FillDataType { get; }

		public sealed override bool Equals(object other)
		{
			// Non-fill objects arrive as null, so every override of the typed Equals must handle a
			// null argument.
			return Equals(other as FillFormatData);
		}

		public abstract bool Equals(FillFormatData other);
	}
}
