/*
 * Hosts a single Visual as the only visual child of a FrameworkElement with a fixed width and
 * height, so it can be measured, arranged and rendered to a bitmap.
 */
using System.Windows;
using System.Windows.Media;

namespace External.Rendering.Extensions
{
	internal sealed class VisualFrameworkElement : FrameworkElement
	{
		private readonly Visual visual;

		public VisualFrameworkElement(Size size, Visual visual)
		{
			Height = size.Height;
			Width = size.Width;
			this.visual = visual;
		}

		protected override int VisualChildrenCount
		{
			get { return 1; }
		}

		protected override Visual GetVisualChild(int index)
		{
			return visual;
		}
	}
}
