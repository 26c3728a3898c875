/*
 * Maps pack application paths to font containers for loaded assemblies. The static application
 * assembly is resolved once, under a lock: first from the entry assembly, then from the single
 * loaded assembly with an entry point, then from a stack walk. The property setter may replace it
 * only when the runtime reports no entry assembly. Each instance wraps that assembly as its
 * application container. Paths are split into an assembly identifier and a component path.
 * Per-assembly containers come from a concurrent cache, and any identifier that resolves to the
 * application assembly shares the one application container.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Diagnostics;
    using System.Linq;
    using System.Reflection;
    using global::System.Threading;
    using Caching = RalsaLin.Caching;

    /// <summary>Represents a font that is embedded in currently loaded assemblies.</summary>
    sealed class PackApplicationFontFileContainer : FontFileContainer {
        /// <summary>
        /// Guards both the lazy detection and the replacement of the application assembly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly object applicationAssemblyLock = new object();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static Assembly applicationAssembly;

        internal static Assembly ApplicationAssembly {
            get {
                // Double-checked locking: after the first resolution, reads skip the lock
                // entirely.
                if (applicationAssembly == null) {
                    lock (applicationAssemblyLock) {
                        if (applicationAssembly == null) {
                            var entryAssembly = Assembly.GetEntryAssembly();
                            var isMonoMobile = false;
                            if (entryAssembly != null) {
                                var assemblyName = new AssemblyName(entryAssembly.FullName);
                                // Entry assemblies whose names end in .iOS or .Android are not
                                // trusted on their own, so the search below still runs.
                                isMonoMobile = assemblyName.Name.EndsWith(".iOS") || assemblyName.Name.EndsWith(".Android");
                            }
                            if (entryAssembly == null || isMonoMobile) {
                                var entryAssemblies = AppDomain.CurrentDomain.GetAssemblies().Where(a => a.EntryPoint != null).ToArray();
                                // A single loaded assembly with an entry point is taken directly.
                                // Zero or several such assemblies, or the suffix case, fall
                                // through to the stack walk.
                                if (entryAssemblies.Length == 1 && !isMonoMobile)
                                    entryAssembly = entryAssemblies[0];
                                else {
                                    var thisAssembly = typeof(PackApplicationFontFileContainer).Assembly;
                                    var trace = new StackTrace();
                                    // Frames start at 1 to skip this getter. Each non-generic
                                    // frame with a declaring type replaces the candidate, and the
                                    // walk stops at the first assembly other than this library's.
                                    // If every qualifying frame is in this library, the candidate
                                    // ends as this library's assembly.
                                    for (int n = 1; n < trace.FrameCount; n++) {
                                        var method = trace.GetFrame(n).GetMethod();
                                        var type = method.DeclaringType;
                                        if (!method.IsGenericMethod && type != null && !type.IsGenericType) {
                                            entryAssembly = type.Assembly;
                                            if (entryAssembly != thisAssembly)
                                                break;
                                        }
                                    }

                                    // Reached only when no frame qualified and no entry assembly
                                    // was reported. If no loaded assembly has an entry point, this
                                    // indexing throws.
                                    if (entryAssembly == null)
                                        entryAssembly = entryAssemblies[0];
                                }
                            }
                            // A failed resolution leaves the field null, so the next access tries
                            // again.
                            applicationAssembly = entryAssembly ?? throw new NullReferenceException();
                        }
                    }
                }
                return applicationAssembly;
            }
            set {
                if (value == null)
                    throw new ArgumentNullException("value");
                // Once the runtime reports an entry assembly, the value is treated as fixed and
                // assignments are refused.
                if (Assembly.GetEntryAssembly() != null)
                    throw new InvalidOperationException(RalsaLin.Messages.PropertyIsImmutable("ApplicationAssembly", nameof(PackApplicationFontFileContainer)));
                SetApplicationAssembly(value);
            }
        }

        internal static string ApplicationAssemblyLocation {
            get { return AssemblyFontFileContainer.GetAssemblyLocation(ApplicationAssembly); }
        }

        internal static void SetApplicationAssembly(Assembly value) {
            lock (applicationAssemblyLock) {
                // Assigning inside the lock keeps it consistent with the lazy getter.
                applicationAssembly = value;

                if (WpfInterop.HasWpf)
                    SetWpfApplicationAssembly(value);
            }
        }

        static void SetWpfApplicationAssembly(Assembly value) {
            // WPF's own setter is used only while its resource assembly is unset. Otherwise,
            // reflection writes the private static fields of Application and BaseUriHelper so both
            // point at the field just assigned under the caller's lock.
            if (System.Windows.Application.ResourceAssembly == null)
                System.Windows.Application.ResourceAssembly = applicationAssembly;
            else {
                typeof(System.Windows.Application).GetField("_resourceAssembly", BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, applicationAssembly);
                typeof(System.Windows.Navigation.BaseUriHelper).GetField("_resourceAssembly", BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, applicationAssembly);
            }
        }

        internal AssemblyIdentifier ApplicationAssemblyIdentifier { get; }
        internal AssemblyFontFileContainer ApplicationAssemblyFontFileContainer { get; }

        readonly Caching.ConcurrentCache<AssemblyIdentifier, AssemblyFontFileContainer> assemblyFontFileContainerCache = new Caching.ConcurrentCache<AssemblyIdentifier, AssemblyFontFileContainer>(50);

        internal PackApplicationFontFileContainer() {
            // Reading this property resolves the static application assembly on first use.
            var assembly = ApplicationAssembly;
            this.ApplicationAssemblyIdentifier = AssemblyIdentifier.FromAssembly(assembly);
            this.ApplicationAssemblyFontFileContainer = new AssemblyFontFileContainer(this, default(AssemblyIdentifier), assembly);
        }

        internal override FontDirectory GetFiles(string path) {
            // The path is split into an assembly identifier and the remaining component path. An
            // assembly that cannot be resolved makes the result null.
            var identifier = AssemblyIdentifier.FromPartComponent(path, out var componentPath);
            return this.GetAssemblyFontFileContainer(identifier)?.GetFiles(componentPath);
        }

        internal override FontFile GetFile(string path) {
            var identifier = AssemblyIdentifier.FromPartComponent(path, out var componentPath);
            return this.GetAssemblyFontFileContainer(identifier)?.GetFile(componentPath);
        }

        internal AssemblyFontFileContainer GetAssemblyFontFileContainer(AssemblyIdentifier assemblyIdentifier, Assembly assembly = null) {
            // Empty identifiers go straight to the application container without touching the
            // cache. Others go through GetOrAdd, which passes the optional assembly on to the
            // factory.
            return assemblyIdentifier.IsEmpty ? this.ApplicationAssemblyFontFileContainer : this.assemblyFontFileContainerCache.GetOrAdd(assemblyIdentifier, this.FindAssemblyFontFileContainer, assembly);
        }

        AssemblyFontFileContainer FindAssemblyFontFileContainer(AssemblyIdentifier assemblyIdentifier, Assembly assembly) {
            try {
                if (assembly == null)
                    assembly = assemblyIdentifier.GetLoadedAssembly();
                // When no assembly is given, it is loaded from the identifier. The loaded
                // assembly's own identifier then decides which container to return.
                var loadedAssemblyIdentifier = AssemblyIdentifier.FromAssembly(assembly);
                if (loadedAssemblyIdentifier.Equals(this.ApplicationAssemblyIdentifier))
                    return this.ApplicationAssemblyFontFileContainer;
                // An exact match gets a new container. A differing identifier recurses through the
                // cache under the loaded identifier, so the container created for that key is also
                // what gets stored for the original key.
                return assemblyIdentifier.Equals(loadedAssemblyIdentifier) ? new AssemblyFontFileContainer(this, loadedAssemblyIdentifier, assembly) : this.GetAssemblyFontFileContainer(loadedAssemblyIdentifier, assembly);
            } catch (Exception ex) {
                // Any non-critical failure while loading or identifying the assembly yields null,
                // which callers treat as not found.
                if (ex.IsCritical())
                    throw;
                return null;
            }
        }
    }
}
