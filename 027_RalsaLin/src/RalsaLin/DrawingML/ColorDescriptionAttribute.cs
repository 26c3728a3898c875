/*
 * Annotates a colour enum field with its display name, ARGB value and colour kind; the optional
 * SystemName gives the system colour that ColorContext looks up.
 */
using System;

namespace RalsaLin.DrawingML {

	[AttributeUsage( AttributeTargets.Field, AllowMultiple = false, Inherited = false )]
	internal sealed class ColorDescriptionAttribute : Attribute {

		public string Name { get; }

		public uint Argb { get; }

		public ColorDataType ColorType { get; }

		public string SystemName { get; set; }

		public ColorDescriptionAttribute( string name, uint argb, ColorDataType colorType ) {
			Name = name;
			Argb = argb;
			ColorType = colorType;
		}
	}
}
