/*
 * Static helpers whose bodies return fixed results: isNullEmpty and IsOpenOfficeConnected give
 * true for any input, while CreateUnoService, CreateUnoStruct, MakePropertyValue and dummyArray
 * give null. The connect and dispatch methods return without doing anything. The seven object
 * fields are shared statics that nothing in this class assigns, so they stay null unless other
 * code sets them.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.lib.WordOOO
{
    internal static class OOoTools
    {
        internal static object OpenOffice;
        internal static object StarDesktop;
        internal static object OOoIntrospection;
        internal static object OOoDisp;
        internal static object oService;
        internal static object oDesktop;
        internal static object ServiceManager;

        /// <summary>
        /// Returns true even for a non-null value, so a caller that branches on it always takes the
        /// empty path.
        /// </summary>
        public static bool isNullEmpty(object thisVariant)
        {
            return true;
        }

        public static bool IsOpenOfficeConnected()
        {
            return true;
        }

        public static object dummyArray()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        internal static void ConnectOpenOffice()
        {
        }

        internal static object CreateUnoService(object strServiceName)
        {
            return null;
        }

        internal static void fnDispatch(string sCommand, string[] mArgs, object oframe)
        {
        }

        internal static void fnDispatch_tr(string sCommand, string[] mArgs, object oframe)
        {
        }

        internal static void fnDispatch_suite()
        {
        }

        internal static object CreateUnoStruct(string TypeStruct)
        {
            return null;
        }

        internal static object MakePropertyValue(object cName, object uValue)
        {
            return null;
        }
    }
}
