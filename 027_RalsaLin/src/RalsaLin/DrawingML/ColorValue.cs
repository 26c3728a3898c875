/*
 * Holds one colour as alpha plus either linear RGB channels or HSL components, and converts
 * between the two lazily through ColorHelper. NaN marks a component that has not been computed,
 * and -1 marks a stale byte cache for alpha, red, green or blue. Setting an RGB channel clears HSL
 * and setting an HSL component clears RGB, so after a write only the written side holds current
 * values. The byte properties convert between 0 to 255 sRGB values and the linear doubles.
 */
using System;

namespace RalsaLin.DrawingML {

	internal sealed class ColorValue : IEquatable<ColorValue> {

		private double a = double.NaN;

		private double r = double.NaN;

		private double g = double.NaN;

		private double b = double.NaN;

		private double h = double.NaN;

		private double l = double.NaN;

		private double s = double.NaN;

		private int opacity = -1;

		private int red = -1;

		private int green = -1;

		private int blue = -1;

		public double A {
			get => a;
			set {
				opacity = -1;
				a = value;
			}
		}

		public double R {
			get {
				if( double.IsNaN( r ) ) {
					RgbFromHsl();
				}
				return r;
			}
			set {
				if( value != r ) {
					// When RGB is not yet derived but HSL is, all three channels are rebuilt from
					// HSL first, so the other two channels keep their values once HSL is cleared.
					if( double.IsNaN( r ) && !double.IsNaN( h ) ) {
						RgbFromHsl();
					}
					h = s = l = double.NaN;
					red = -1;
					r = value;
				}
			}
		}

		public double G {
			get {
				if( double.IsNaN( g ) ) {
					RgbFromHsl();
				}
				return g;
			}
			set {
				if( value != g ) {
					if( double.IsNaN( g ) && !double.IsNaN( h ) ) {
						RgbFromHsl();
					}
					h = s = l = double.NaN;
					green = -1;
					g = value;
				}
			}
		}

		public double B {
			get {
				if( double.IsNaN( b ) ) {
					RgbFromHsl();
				}
				return b;
			}
			set {
				if( value != b ) {
					if( double.IsNaN( b ) && !double.IsNaN( h ) ) {
						RgbFromHsl();
					}
					h = s = l = double.NaN;
					blue = -1;
					b = value;
				}
			}
		}

		/// <summary>
		/// Recomputes all three RGB channels from HSL and drops their byte caches.
		/// </summary>
		private void RgbFromHsl() {
			ColorHelper.HslToScRgb( h, s, l, out r, out g, out b );
			red = green = blue = -1;
		}

		public double H {
			get {
				if( double.IsNaN( h ) ) {
					// Derives all three HSL components at once from the raw RGB fields.
					ColorHelper.ScRgbToHsl( r, g, b, out h, out s, out l );
				}
				return h;
			}
			set {
				if( value != h ) {
					r = g = b = double.NaN;
					red = green = blue = -1;
					h = value;
				}
			}
		}

		public double S {
			get {
				if( double.IsNaN( s ) ) {
					ColorHelper.ScRgbToHsl( r, g, b, out h, out s, out l );
				}
				return s;
			}
			set {
				if( value != s ) {
					r = g = b = double.NaN;
					red = green = blue = -1;
					s = value;
				}
			}
		}

		public double L {
			get {
				if( double.IsNaN( l ) ) {
					ColorHelper.ScRgbToHsl( r, g, b, out h, out s, out l );
				}
				return l;
			}
			set {
				if( value != l ) {
					r = g = b = double.NaN;
					red = green = blue = -1;
					l = value;
				}
			}
		}

		public int Opacity {
			get {
				if( opacity < 0 ) {
					opacity = ColorHelper.DoubleToByte( A );
				}
				return opacity;
			}
			set {
				A = ColorHelper.ByteToDouble( value );
				// Must follow the A assignment, because the A setter resets this cache to -1.
				opacity = value;
			}
		}

		public int Red {
			get {
				// A NaN channel forces recomputation even when a byte is cached.
				if( red < 0 || double.IsNaN( r ) ) {
					red = ColorHelper.DoubleToByte( ColorHelper.ScRgbTosRgb( R ) );
				}
				return red;
			}
			set {
				R = ColorHelper.sRgbToScRgb( ColorHelper.ByteToDouble( value ) );
				// Stored after R is set, because the R setter resets red to -1; this way Red
				// returns exactly the given byte.
				red = value;
			}
		}

		public int Green {
			get {
				if( green < 0 || double.IsNaN( g ) ) {
					green = ColorHelper.DoubleToByte( ColorHelper.ScRgbTosRgb( G ) );
				}
				return green;
			}
			set {
				G = ColorHelper.sRgbToScRgb( ColorHelper.ByteToDouble( value ) );
				green = value;
			}
		}

		public int Blue {
			get {
				if( blue < 0 || double.IsNaN( b ) ) {
					blue = ColorHelper.DoubleToByte( ColorHelper.ScRgbTosRgb( B ) );
				}
				return blue;
			}
			set {
				B = ColorHelper.sRgbToScRgb( ColorHelper.ByteToDouble( value ) );
				blue = value;
			}
		}

		public int Argb {
			get => Opacity << 24 | Rgb;
			set {
				// Masking after the shift matters because >> on a negative int keeps the sign:
				// 0x80FF0000 gives opacity 128, red 255, green 0 and blue 0.
				Opacity = ( value >> 24 ) & 0xff;
				Rgb = value;
			}
		}

		public int Rgb {
			get => Red << 16 | Green << 8 | Blue;
			set {
				Red = ( value >> 16 ) & 0xff;
				Green = ( value >> 8 ) & 0xff;
				Blue = value & 0xff;
			}
		}

		public bool Equals( ColorValue other ) {
			if( other == null ) {
				return false;
			}

			if( ReferenceEquals( this, other ) ) {
				return true;
			}

			// Compares at byte precision, so doubles that round to the same bytes count as equal.
			return Opacity == other.Opacity &&
					Red == other.Red && Green == other.Green && Blue == other.Blue;
		}
	}
}
