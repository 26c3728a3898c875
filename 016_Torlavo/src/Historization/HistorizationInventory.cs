/*
 * Declares internal static inventory hooks; as written, adding an entry does nothing and looking
 * up the newest history file returns null.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Historization
{
    internal static class HistorizationInventory
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddNewInventoryEntry(string xmlFile)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string NewestHistoryFileFullName(string[] existingFiles)
        {
            return null;
        }
    }
}
