/*
 * Public border line styles; the members take implicit values from None = 0 in declaration order,
 * so reordering them changes their numeric values.
 */
using System;

namespace RalsaLin.Document {
	public enum BorderStyle {
		None,
		Single,
		Double,
		Triple,
		Dotted,
		Dashed,
		DotDash,
		DotDotDash,
		Wave,
		DoubleWave,
		Outset,
		Inset,
		DashSmallGap,
		ThickThinLargeGap,
		ThickThinMediumGap,
		ThickThinSmallGap,
		ThinThickLargeGap,
		ThinThickMediumGap,
		ThinThickSmallGap,
		ThinThickThinLargeGap,
		ThinThickThinMediumGap,
		ThinThickThinSmallGap,
		DashDotStroked,
		Emboss3D,
		Engrave3D,
		Cleared,
		Dot,
		Dash,
		LargeDash,
		Nil,
		Auto,
	}
}
