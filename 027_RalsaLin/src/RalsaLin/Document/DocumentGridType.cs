/*
 * Document grid modes: default, lines, lines and characters, or snapping to characters.
 */
namespace RalsaLin.Document {
	internal enum DocumentGridType {
		Default,
		Lines,
		LinesAndChars,
		SnapToChars
	}

}
