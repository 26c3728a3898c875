/*
 * Supplies two shared fill data objects, one for no fill and one for a group fill, which carry
 * nothing beyond their fill type. The private constructor means these two static fields are the
 * only instances.
 */
namespace RalsaLin.Office.DrawingML
{
    using System.Diagnostics;

    internal sealed class EmptyFillFormatData : FillFormatData
    {
        public static readonly FillFormatData None = new EmptyFillFormatData(FillFormatDataType.None);

        public static readonly FillFormatData Group = new EmptyFillFormatData(FillFormatDataType.Group);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FillFormatDataType fillDataType;

        private EmptyFillFormatData(FillFormatDataType fillDataType)
        {
            this.fillDataType = fillDataType;
            // Freezes each shared instance while it is being built, before it is published through
            // the static fields.
            this.Freeze(null);
        }

        public override FillFormatDataType FillDataType => this.fillDataType;

        public override bool Equals(FillFormatData other)
        {
            // Equality is by reference, so None equals only None, and a fill of another class
            // fails because the as cast yields null.
            return object.ReferenceEquals(this, other as EmptyFillFormatData);
        }

        public override int GetHashCode()
        {
            return this.fillDataType.GetHashCode();
        }
    }
}
