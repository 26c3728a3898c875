/*
 * Holds a grid type and optional character and line pitches, null when unset.
 */
namespace RalsaLin.Office.Document {
	internal class DocumentGrid {
		public double? CharPitch {
			get;
			set;
		}

		public double? LinePitch {
			get;
			set;
		}

		public DocumentGridType Type {
			get;
			set;
		}
	}
}
