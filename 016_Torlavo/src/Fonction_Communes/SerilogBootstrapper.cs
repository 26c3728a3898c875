using System;
using System.Runtime.CompilerServices;

using Serilog;
using Serilog.Context;

using System.Windows.Forms;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using static Microsoft.VisualBasic.Conversion;
using static Microsoft.VisualBasic.Interaction;


#nullable enable
 
namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Centralized Serilog bootstrapper.
    /// </summary>
    ///
    [StandardModule]
    public sealed class SerilogBootstrapper
    {
        /// <summary>Environment variable that overrides the default log folder.</summary>
        public const string LogFolderEnvVar = "TORLAVO_LOG_FOLDER";

        /// <summary>Default log subpath.</summary>
        public const string DefaultLogSubPath = @"TORLAVO\Logs";

        /// <summary>Filename template of the log file.</summary>
        public const string LogFileNameTemplate = "torlavo-.log";

        /// <summary>
        /// Constant environment label; EnvironmentName returns null and does not use it.
        /// </summary>
        public const string OvhServerEnvironment = "serveur-ovh";



        /// <summary>
        /// Held as int, the usual type for an Interlocked compare-exchange guard: 0 means not yet
        /// initialized.
        /// </summary>
        private static int _initFlag = 0;
        private static bool _disabled = false;
        private static Exception? _lastInitError = null;
        private static string? _disableReason = null;
        private static string? _resolvedLogFolder = null;
        private static string? _resolvedOtlpEndpoint = null;
        private static string? _resolvedApplication = null;
        private static string? _resolvedEnvironment = null;
        private static string? _resolvedVersion = null;

        /// <summary>
        /// Null means no endpoint, so anything using it must skip sending traces.
        /// </summary>
        private static string? DefaultOtlpEndpoint
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Reports enabled even though EnsureInitialized does nothing and no logger is set up.
        /// </summary>
        public static bool IsEnabled
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Always null, so callers cannot tell a failed start from a successful one.
        /// </summary>
        public static Exception? LastInitError
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        public static string? DisableReason
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        /// <summary>
        /// Null regardless of LogFolderEnvVar or DefaultLogSubPath; do not combine it into a path
        /// without a check.
        /// </summary>
        public static string? LogFolder
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        public static string? OtlpEndpoint
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        public static string? ApplicationName
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        public static string? EnvironmentName
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        public static string? VersionName
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        /// <summary>
        /// Does nothing; it is safe to call it any number of times and in any order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void EnsureInitialized()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void LogErreur(string message, Exception? ex, int niveau, string typeLogiciel, string messageClient, string erreurType, bool pasDeTracageInternet)
        {
        }

        /// <summary>
        /// Returns null even for a non-null exception, so the result must not be passed on without
        /// a check.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Exception? ExceptionAJournaliser(Exception ex)
        {
           return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void LogInformation(string message, string titre, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void LogDebugTxt(string texte)
        {
        }

        /// <summary>
        /// Returns null; the environment variable and default subpath constants are not consulted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string? ResolveLogFolder()
        {
            return null;
        }

        /// <summary>
        /// Returns null, not fallback, so callers get no default value from it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string? AppSetting(string key, string fallback)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string? SafeAppTitle()
        {
            
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string? SafeVersion()
        {
            
            return null;
        }
    }
}
