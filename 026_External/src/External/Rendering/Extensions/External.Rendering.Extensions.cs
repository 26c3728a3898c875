/*
 * MemoryStreamXpsDocument builds its base XpsDocument from the package returned by
 * CreateAndAddToStore, which returns null for any uri and stream. Dispose(bool) neither releases
 * anything nor calls the base, and DisposeSetNull leaves its argument unchanged.
 */
using System;
using System.Runtime.CompilerServices;

namespace External.Rendering.Extensions {
	// External.Rendering.Extensions.MemoryStreamXpsDocument
	internal sealed class MemoryStreamXpsDocument : System.Windows.Xps.Packaging.XpsDocument {
		/// <summary>
		/// The package comes from a static helper because a base-constructor argument cannot use
		/// instance members.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public MemoryStreamXpsDocument(System.Uri uri, System.IO.MemoryStream stream)
			: base(CreateAndAddToStore(uri, stream)) {
		} // MemoryStreamXpsDocument
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static System.IO.Packaging.Package CreateAndAddToStore(
			System.Uri uri, System.IO.MemoryStream stream) {
			return null;
		} // CreateAndAddToStore
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing) {
		} // Dispose
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void DisposeSetNull<T>(ref T item) where T : class, IDisposable {
		} // DisposeSetNull
	} // end of External.Rendering.Extensions.MemoryStreamXpsDocument
} // end of External.Rendering.Extensions
