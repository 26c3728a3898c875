/*
 * BreakRenderer is the Renderer for DocumentObjectModel.Break, paired with BreakRenderInfo and
 * BreakFormatInfo; Format and Render have empty bodies.
 */
using System.Runtime.CompilerServices;

namespace External.Rendering {
	// External.Rendering.BreakRenderer
	internal sealed class BreakRenderer :
		Renderer<DocumentObjectModel.Break, BreakRenderInfo, BreakFormatInfo> {
		/// <summary>
		/// Returns null on each read, so callers get no starting layout from this renderer.
		/// </summary>
		public override LayoutInfo InitialLayoutInfo {[MethodImpl(MethodImplOptions.NoInlining)] get {return null;} }
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void Format(Area area, BreakFormatInfo previousFormatInfo) {
		} // Format
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void Render() {
		} // Render
		[MethodImpl(MethodImplOptions.NoInlining)]
		public BreakRenderer() {
		} // BreakRenderer
	} // end of External.Rendering.BreakRenderer
	// External.Rendering.BreakRenderInfo
	internal sealed class BreakRenderInfo : RenderInfo<DocumentObjectModel.Break, BreakFormatInfo> {
	} // end of External.Rendering.BreakRenderInfo
} // end of External.Rendering
