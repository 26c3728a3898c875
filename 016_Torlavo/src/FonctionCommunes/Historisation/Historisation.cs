/*
 * Groups historization constants with path and integrity helpers in one static class. The const
 * members are copied into calling assemblies at compile time, so editing them means rebuilding
 * those callers, while the properties and methods are evaluated on each call. In the code shown,
 * the path getters and GetArchiveKey return null, CheckFileHistoryIntégrity returns without
 * checking anything, and IsIntegrityValid reports success.
 */
namespace Torlavo.FonctionCommunes.Historisation
{
    public static class Historisation
    {
        public const string HISTORIZATION_DIR_NAME = "Historisation";

        public static string HISTORIZATION_ARCHIVE_NAME
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return null; }
        }

        public static string InventoryFilePath
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return null; }
        }

        public const string INVENTORY_ENTRY_SEP = ":::";

        /// <summary>
        /// A public mutable static that stays false until some caller sets it; the value is shared
        /// by the whole process, and nothing here synchronizes writes to it.
        /// </summary>
        public static bool INTEGRITY_CHECK_ENABLED;

        public const string MDP_HISTORIZATION = "YOUR_HISTORIZATION_PASSWORD";

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string HistorizationDirectoryPath(string idLot)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string HistorizationArchivePath()
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void CheckFileHistoryIntégrity(string[] archivedFiles, bool throwException)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool IsIntegrityValid(string[] archivedFiles, string historisationKey, out string archiveHashKey, bool throwException)
        {
            // C# requires an out parameter to be assigned before return, so callers get a null
            // hash key even when the result is true.
            archiveHashKey = null;
            // True comes back for any input, including a null or empty archivedFiles array, and
            // throwException never changes the outcome.
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetArchiveKey()
        {
            return null;
        }
    }
}
