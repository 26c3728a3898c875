/*
 * Base for freezable fill data kinds: each subclass reports its fill kind and supplies the typed
 * equality that the object overload routes to.
 */
namespace RalsaLin.Office.DrawingML
{
    using System;
    using RalsaLin.Office.Caching;

    internal abstract class FillFormatData : Freezable, IEquatable<FillFormatData>
    {
        public abstract FillFormatDataType FillDataType { get; }

        public abstract bool Equals(FillFormatData other);

        public sealed override bool Equals(object other)
        {
            return this.Equals(other as FillFormatData);
        }
    }
}
