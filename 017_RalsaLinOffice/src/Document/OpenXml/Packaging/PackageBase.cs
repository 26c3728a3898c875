namespace RalsaLin.Office.Document.OpenXml.Packaging
{
	using System;
	using RalsaLin.Office.Collections;
	using RalsaLin.Office.OpenXml;
	using RalsaLin.Office.Packaging;

	/// <summary>
	/// A base class for reader or writer package classes
	/// </summary>
	internal abstract class PackageBase : IDisposable
	{
		/// <summary>
		/// Gets the underlying package
		/// </summary>
		protected Package Package { get; private set; }

		/// <summary>
		/// Gets a dictionary of well known parts found in the package
		/// </summary>
		public ReadOnlyDictionary<string, string> Parts { get; protected set; }

		/// <summary>
		/// Creates a new instance of the package base class
		/// </summary>
		/// <param name="package">Underlying package to base the PackageBase object on</param>
		protected PackageBase(Package package)
		{
			if (package == null)
				throw new ArgumentNullException("package");

			this.Package = package;
		}

		/// <summary>
		/// The finalizer takes the same path as Dispose, with disposing set to false.
		/// </summary>
		~PackageBase()
		{
			this.Dispose(false);
		}

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Package is set to null after disposal, so a second call does nothing.
		/// </summary>
		private void Dispose(bool disposing)
		{
			if (this.Package != null)
			{
				this.Package.Dispose();
				this.Package = null;
			}
		}
	}
}
