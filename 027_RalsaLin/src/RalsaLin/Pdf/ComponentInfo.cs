using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace RalsaLin.Pdf
{
    static class ComponentInfo
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        const string targetFramework = ".NET Framework";


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        const string debug =
#if DEBUG   
            " (Debug)"
#else
            null
#endif
            ;


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const string AssemblyName = "RalsaLin.Pdf";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static System.Version VersionValue
        {
            [DebuggerStepThrough] get { return new System.Version(AssemblyInfo.Version); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static string VersionShort
        {
            [DebuggerStepThrough] get { return VersionValue.Major.ToString(CultureInfo.InvariantCulture); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static string VersionLong
        {
            [DebuggerStepThrough]
            get
            {
                string result = VersionShort;
                return result.Insert(result.Length - 1, ".");
            }
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static string AgentName
        {
            [DebuggerStepThrough]
            get
            {
                return $"RalsaLinLtd {AssemblyName} {VersionLong} ({Version}; {targetFramework}{debug})";
            }
        }


        public static string Title
        {
            [DebuggerStepThrough] [MethodImpl(MethodImplOptions.NoInlining)] get { return AssemblyInfo.Title; }
        }

        public static string Version
        {
            [DebuggerStepThrough] [MethodImpl(MethodImplOptions.NoInlining)] get { return AssemblyInfo.Version; }
        }
    }
}
