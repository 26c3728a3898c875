/*
 * Provides two shared fill values, None and Group, that carry only a fill type and no other data.
 * Each is frozen as it is built, and equality and hashing depend only on that fill type.
 */
using System.Diagnostics;

namespace RalsaLin.DrawingML
{
	internal sealed class EmptyFillFormatData : FillFormatData
	{
		public static readonly FillFormatData None = new EmptyFillFormatData(FillFormatDataType.None);

		public static readonly FillFormatData Group = new EmptyFillFormatData(FillFormatDataType.Group);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly FillFormatDataType fillDataType;

		public override FillFormatDataType FillDataType => fillDataType;

		private EmptyFillFormatData(FillFormatDataType fillDataType)
		{
			this.fillDataType = fillDataType;
			// Frozen at construction because both instances are shared static values.
			Freeze(null);
		}

		public override bool Equals(FillFormatData other)
		{
			EmptyFillFormatData emptyFillFormatData = other as EmptyFillFormatData;
			// Any other fill subclass, or null, is unequal. Two empty fills match only when their
			// types agree.
			return emptyFillFormatData != null && emptyFillFormatData.fillDataType == fillDataType;
		}

		public override int GetHashCode()
		{
			return fillDataType.GetHashCode();
		}
	}
}
