/*
 * Owns the Package behind an Open XML package and releases it through Dispose or, if Dispose was
 * never called, the finalizer. Both routes go through one private method that disposes the package
 * and then clears the reference.
 */
namespace RalsaLin.Document.OpenXml.Packaging {
    using System;
    using RalsaLin.Collections;
    using RalsaLin.Packaging;

    /// <summary>
    /// Class representing a OPC compliant Open XML package.
    /// </summary>
    internal abstract class PackageBase : IDisposable {
        #region Constructor

        /// <summary>
        /// Rejects a null package, so Package stays non-null from construction until disposal.
        /// </summary>
        protected PackageBase (Package package) {
            if (package == null)
                throw new ArgumentNullException ("package");

            this.Package = package;
        }
        #endregion Constructor

        #region Destructor

        ~PackageBase () {
            this.Dispose (false);
        }
        #endregion Destructor

        #region Jobs

        /// <summary>
        /// SuppressFinalize runs after the package is released, so the finalizer never runs a
        /// second release.
        /// </summary>
        public void Dispose () {
            this.Dispose (true);
            GC.SuppressFinalize (this);
        }

        /// <summary>
        /// Clearing Package after disposing it means a repeated call stops at the null check and
        /// the package is disposed only once.
        /// </summary>
        private void Dispose (bool disposing) {
            if (this.Package == null)
                return;

            this.Package.Dispose ();
            this.Package = null;
        }
        #endregion Jobs

        #region Properties

        protected Package Package { get; private set; }

        public ReadOnlyDictionary<string, string> Parts { get; protected set; }
        #endregion Properties
    }
}
