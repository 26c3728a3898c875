/*
 * Keeps a per-thread handler whose finalizer disposes the disposable private fields of that
 * thread's WPF Dispatcher. Handle registers one for the current thread only when the thread has no
 * dispatcher yet and reflection is permitted. The handler lives in a thread-static field.
 */
using System;
using System.Reflection;
using System.Security;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Threading;

#pragma warning disable CA1031 // Do not catch general exception types
#pragma warning disable CA1416 // This call site is reachable on all platforms. 'Dispatcher' is unsupported on: 'maccatalyst', 'tvos'

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Minimizes System.Windows.Threading.Dispatcher related disposing issues at program termination.
    /// </summary>
    internal sealed class WpfDispatcherHandler
    {
        /// <summary>
        /// Thread-static, so each thread keeps its own handler reachable; a later Handle call on
        /// the same thread replaces it.
        /// </summary>
        [ThreadStatic]
        private static WpfDispatcherHandler instance;

        /// <summary>
        /// Read once: every non-public instance field of Dispatcher, filtered to IDisposable values
        /// at finalization time.
        /// </summary>
        private static readonly FieldInfo[] fields =
            typeof(Dispatcher).GetFields(BindingFlags.Instance | BindingFlags.NonPublic);

        private readonly Thread thread;

        private WpfDispatcherHandler(Thread thread) => this.thread = thread;

        ~WpfDispatcherHandler()
        {
            try
            {
                // Looks up the dispatcher of the recorded thread, not of the finalizer thread.
                // Errors are swallowed because an exception escaping a finalizer would end the
                // process.
                var dispatcher = Dispatcher.FromThread(thread);
                if (dispatcher is not null)
                {
                    foreach (var field in fields)
                    { // Its system resource handles need to be disposed directly because of wrongly disposing order.
                        (field.GetValue(dispatcher) as IDisposable)?.Dispose();
                    }
                }
            }
            catch
            {
                // Unexpected error.
            }
        }

        public static void Handle()
        {
            if (Dispatcher.FromThread(Thread.CurrentThread) is not null) return;
            if (!CanShutdownIfRequired())
            { // Unexpected environment.
                return;
            }
            instance = new WpfDispatcherHandler(Thread.CurrentThread);
        }

        public static bool CanShutdownIfRequired()
        {
            if (Dispatcher.FromThread(Thread.CurrentThread) is not null) return true;
            try
            {
                new ReflectionPermission(PermissionState.Unrestricted).Demand();
                return true;
            }
            catch (SecurityException e)
            {
                // A SecurityException about a different permission still counts as allowed; only a
                // denied ReflectionPermission returns false.
                return e.PermissionType != typeof(ReflectionPermission);
            }
        }
    }
}

#pragma warning restore CA1416 // This call site is reachable on all platforms. 'Dispatcher' is unsupported on: 'maccatalyst', 'tvos'
#pragma warning restore CA1031 // Do not catch general exception types
