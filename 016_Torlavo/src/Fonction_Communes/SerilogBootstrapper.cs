/*
 * Sets up a Serilog file logger on first use and writes error, information and debug entries to
 * it. Each of LogErreur, LogInformation, LogDebugTxt and the IsEnabled and LogFolder getters calls
 * EnsureInitialized first, and an atomic flag lets the setup body run only once. The log folder
 * comes from an environment variable, or else from a subfolder of the user's local application
 * data. A failed setup is kept in _disabled, _lastInitError and _disableReason and read through
 * IsEnabled, LastInitError and DisableReason; later calls do not retry it.
 */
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

        public const string OvhServerEnvironment = "serveur-ovh";



        /// <summary>
        /// Goes from 0 to 1 on the first EnsureInitialized call and never back. Setup therefore
        /// runs once even when it failed.
        /// </summary>
        private static int _initFlag = 0;
        /// <summary>
        /// Set only in the catch of EnsureInitialized and never cleared.
        /// </summary>
        private static bool _disabled = false;
        private static Exception? _lastInitError = null;
        private static string? _disableReason = null;
        /// <summary>
        /// Assigned before the directory is created. If CreateDirectory throws, it still holds the
        /// path that failed.
        /// </summary>
        private static string? _resolvedLogFolder = null;
        private static string? _resolvedOtlpEndpoint = null;
        private static string? _resolvedApplication = null;
        private static string? _resolvedEnvironment = null;
        private static string? _resolvedVersion = null;

        private static string? DefaultOtlpEndpoint
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        /// <summary>
        /// False once the start of the logger failed (see DisableReason).
        /// </summary>
        public static bool IsEnabled
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { EnsureInitialized(); return !_disabled; }
        }

        /// <summary>
        /// Does not call EnsureInitialized, so it is null both before any logging call and after a
        /// successful start.
        /// </summary>
        public static Exception? LastInitError
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _lastInitError; }
        }

        public static string? DisableReason
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _disableReason; }
        }

        /// <summary>
        /// The folder of the log files, once the logger has started.
        /// </summary>
        public static string? LogFolder
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { EnsureInitialized(); return _resolvedLogFolder; }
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
        /// Starts the logger once (a file a day, LogFileNameTemplate, in the log folder); it is
        /// safe to call it any number of times and in any order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void EnsureInitialized()
        {
            // CompareExchange writes 1 only when the flag is 0 and returns the old value. Any
            // non-zero result means an earlier call has already claimed the setup, whether that
            // setup finished, failed or is still running.
            if (System.Threading.Interlocked.CompareExchange(ref _initFlag, 1, 0) != 0)
                return;
            try
            {
                _resolvedLogFolder = ResolveLogFolder();
                // Does nothing when the folder exists. A bad or forbidden path throws here and
                // lands in the catch.
                System.IO.Directory.CreateDirectory(_resolvedLogFolder!);
                // The Debug minimum keeps the entries from LogDebugTxt. With the daily roll,
                // Serilog puts the day's date before the extension, giving files like
                // torlavo-yyyyMMdd.log. shared: true lets several processes append to the same
                // file.
                Log.Logger = new LoggerConfiguration()
                    .MinimumLevel.Debug()
                    .WriteTo.File(System.IO.Path.Combine(_resolvedLogFolder!, LogFileNameTemplate),
                        rollingInterval: RollingInterval.Day, shared: true,
                        outputTemplate: "{Timestamp:yyyy-MM-dd HH:mm:ss.fff} [{Level:u3}] {Message:lj}{NewLine}{Exception}")
                    .CreateLogger();
            }
            catch (Exception ex)
            {
                // Log.Logger is left as it was. Serilog's default is a silent logger, so later Log
                // calls are dropped without an error.
                _disabled = true;
                _lastInitError = ex;
                _disableReason = ex.Message;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void LogErreur(string message, Exception? ex, int niveau, string typeLogiciel, string messageClient, string erreurType, bool pasDeTracageInternet)
        {
            EnsureInitialized();
            // The values become named properties of the entry. When ex is null, no exception block
            // follows the message.
            Log.Error(ex, "{Message} (niveau {Niveau}, {TypeLogiciel}, {ErreurType}) {MessageClient}", message, niveau, typeLogiciel, erreurType, messageClient);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Exception? ExceptionAJournaliser(Exception ex)
        {
           return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void LogInformation(string message, string titre, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            EnsureInitialized();
            // Only the title and the message go into the entry, as "Titre : Message".
            Log.Information("{Titre} : {Message}", titre, message);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void LogDebugTxt(string texte)
        {
            EnsureInitialized();
            Log.Debug("{Texte}", texte);
        }

        /// <summary>
        /// LogFolderEnvVar when set, else DefaultLogSubPath under the user's local application data.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string? ResolveLogFolder()
        {
            // An empty value counts as unset, the same as a missing variable.
            string? dossier = Environment.GetEnvironmentVariable(LogFolderEnvVar);
            if (!string.IsNullOrEmpty(dossier))
                return dossier;
            // The backslash in DefaultLogSubPath becomes the platform separator. On a system using
            // '/', the folder ends in TORLAVO/Logs; on Windows the path is unchanged.
            return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                DefaultLogSubPath.Replace('\\', System.IO.Path.DirectorySeparatorChar));
        }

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
