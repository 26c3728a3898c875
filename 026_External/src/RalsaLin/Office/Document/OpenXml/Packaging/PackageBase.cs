/*
 * Base for the package reader and writer. It holds the System.IO.Packaging Package and a read-only
 * map of part URI to content type that a derived class fills through the Parts setter. Dispose
 * closes the package once and drops the reference, so a repeated call does nothing.
 */
using External.Collections;
using External.Core;
using External.Diagnostics.CodeContracts;
using System;
using System.IO.Packaging;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.OpenXml.Packaging
{
    internal abstract class PackageBase : IDisposable
    {
        Package package;
        /// <summary>
        /// Null until a derived class assigns Parts; the setter rejects null.
        /// </summary>
        ReadOnlyDictionary<string, string> parts;

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected PackageBase(Package package)
        {
            RequireArgument.NotNull(package, "package");

            this.Package = package;
        }

        protected Package Package
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.package;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.package = value;
            }
        }

        public ReadOnlyDictionary<string, string> Parts
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.parts;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            protected set
            {
                RequireArgument.NotNull(value, "value");
                parts = value;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Dispose(bool disposing)
        {
            // Only the explicit Dispose path runs this branch, and the class has no finalizer.
            if (disposing)
            {
                if (this.package != null)
                {
                    // Package.Close saves pending changes and closes the package, so written parts
                    // are complete in the underlying stream only after Dispose.
                    this.package.Close();
                    this.package = null;
                }
            }
        }

    }
}
