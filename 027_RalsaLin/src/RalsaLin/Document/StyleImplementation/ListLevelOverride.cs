/*
 * Records one level's override inside a list instance: an optional start number and an optional
 * replacement level format, both compared by StructurallyEquals through value or structural
 * equality.
 */
using RalsaLin.Document.Utilities;

namespace RalsaLin.Document.StyleImplementation
{
    internal sealed class ListLevelOverride
    {
        internal int? startOverride;
        internal ListLevelFormatData lvl;

        internal bool StructurallyEquals(ListLevelOverride other)
        {
            if(other == null)
            {
                return false;
            }

            if(startOverride != other.startOverride)
            {
                return false;
            }

            if(!ReferenceEquals(lvl, other.lvl) && lvl?.StructurallyEquals(other.lvl) != true)
            {
                return false;
            }

            return true;
        }
    }
}
