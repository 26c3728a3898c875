/*
 * Static state and constants for a background log shipper: a worker thread, a stop event, a flag
 * for owning the mutex, and the last push status code and error. The constants name a machine-wide
 * mutex, a cursor file, a seven-day retention period, a tick interval and a cap on identical lines
 * per tick. Every method body is empty or returns a fixed value: IsLeader gives true,
 * LastPushStatusCode 0, LastPushError null, PushBatch true, and the other helpers null or 0. As a
 * result nothing is read, sent or deleted.
 */
using System.Collections.Generic;
using System.Threading;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class LogShipper
    {
        private static int _started = 0;
        private static Thread _thread;
        private static ManualResetEvent _arret;
        private static bool _haveMutex = false;
        private static int _lastPushStatusCode = 0;
        private static string _lastPushError = null;

        /// <summary>
        /// The Global\\ prefix puts the named mutex in the Windows global namespace, so processes
        /// in different user sessions see the same mutex.
        /// </summary>
        public const string MutexName = "Global\\TORLAVO.LogShipper";
        public const string CursorFileName = ".cursor.json";
        public const int RetentionDays = 7;
        /// <summary>
        /// Read as milliseconds, the unit that System.Threading waits and timers take, 600000 is
        /// ten minutes.
        /// </summary>
        public const int TickInterval = 600000;
        public const int MaxIdenticalPerTick = 20;

        public static bool IsLeader
        {
            get
            {
                return true;
            }
        }

        public static int LastPushStatusCode
        {
            get
            {
                return 0;
            }
        }

        public static string LastPushError
        {
            get
            {
                return null;
            }
        }

        public static void Start()
        {
        }

        public static void Stop()
        {
        }

        public static void RunOnce()
        {
        }

        private static void BoucleLeader()
        {
        }

        private static void DoShip()
        {
        }

        private static void ShipOneFile(string filePath, string endpoint, Dictionary<string, long> cursor)
        {
        }

        private static bool PushBatch(string endpoint, List<string> lines)
        {
            return true;
        }

        private static List<string> ThrottleRepeats(List<string> lines)
        {
            return null;
        }

        private static string BuildLokiJson(List<string> clefLines)
        {
            return null;
        }

        private static string TokenOrFallback(JToken tok, string fallback)
        {
            return null;
        }

        private static long TokenToUnixNano(JToken tok)
        {
            return 0L;
        }

        private static Dictionary<string, long> LoadCursor(string path)
        {
            return null;
        }

        private static void SaveCursor(string path, Dictionary<string, long> cursor)
        {
        }

        private static void ApplyRetention(string folder, Dictionary<string, long> cursor)
        {
        }
    }
}
