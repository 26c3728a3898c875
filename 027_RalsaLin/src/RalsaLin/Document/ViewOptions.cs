/*
 * Holds view type and zoom percentage; zoom defaults to 100 and accepts 10 to 500 inclusive.
 */
using System;

namespace RalsaLin.Document
{
	public sealed class ViewOptions
	{
		private int zoom = 100;

		public ViewType ViewType { get; set; }

		public int Zoom
		{
			get { return zoom; }
			set
			{
				if (value < 10 || value > 500)
					throw new ArgumentOutOfRangeException("Zoom can only be between 10 and 500.");
				zoom = value;
			}
		}

		public ViewOptions Clone()
		{
			// This copies the field directly, skipping the range check, which is safe because the
			// value was already validated.
			return new ViewOptions { zoom = zoom, ViewType = ViewType };
		}
	}
}
