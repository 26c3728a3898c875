/*
 * Records how one level of a list instance departs from its list style: an optional start value
 * and an optional replacement level format, compared by content through StructurallyEquals.
 */
namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// Represents a list level override.
    /// </summary>
    internal sealed class ListLevelOverride
    {
        internal int? startOverride;
        internal ListLevelFormatData lvl;
        internal bool StructurallyEquals(ListLevelOverride other)
        {
            if (other == null)
            {
                return false;
            }
            if (startOverride != other.startOverride)
            {
                return false;
            }
            // Different references still match when both level formats are equal by content.
            if (lvl != other.lvl)
            {
                if (lvl == null || !lvl.StructurallyEquals(other.lvl))
                {
                    return false;
                }
            }
            return true;
        }
    }
}
