/*
 * Builds static colour tables once from the ColorDescriptionAttribute on each ColorDataName field
 * and answers lookups against them: named colours by enum value, default theme colours, standard
 * names by ARGB, and system colours by their system name. It also keeps a cache that maps any
 * colour equal to a named colour, or to one of its theme luminosity variants, onto one shared
 * instance. Static fields are initialised in textual order, so cache must stay below namedColors
 * and themeLuminosities. The Default instance serves as the fallback IColorContext and always
 * answers with the default theme colours.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Drawing;

namespace RalsaLin.DrawingML {

	internal sealed class ColorContext : IColorContext {

		private const int StyleColorIndex = 141;

		private const int ThemeColorIndex = 142;

		private const int Accent1ColorIndex = 146;

		private const int Accent2ColorIndex = 147;

		private const int Accent3ColorIndex = 148;

		private const int Accent4ColorIndex = 149;

		private const int Accent5ColorIndex = 150;

		private const int Accent6ColorIndex = 151;

		private const int Text1ColorIndex = 154;

		private const int Background1ColorIndex = 155;

		private const int Text2ColorIndex = 156;

		private const int Background2ColorIndex = 157;

		/// <summary>
		/// Keeps only static fields whose value is a defined enum member, in the order GetFields
		/// returns them; later tables treat a position here as the enum value itself.
		/// </summary>
		private static readonly ColorDescriptionAttribute[] colorDescriptions =
				typeof( ColorDataName )
						.GetFields()
						.Where( ( f, i ) => {
							if( !f.IsStatic )
								return false;

							var colorName = (ColorDataName)f.GetValue( null );
							return Enum.IsDefined( typeof( ColorDataName ), colorName );
						} )
						.Select( f => (ColorDescriptionAttribute)Attribute.GetCustomAttribute( f, typeof( ColorDescriptionAttribute ) ) )
						.ToArray();

		/// <summary>
		/// Position i becomes enum value i. Preset, scheme and system kinds get their matching data
		/// type, Transparent becomes black with alpha 0, and every other entry stays null, so
		/// GetNamedColor can return null.
		/// </summary>
		private static readonly ColorData[] namedColors = colorDescriptions.Select<ColorDescriptionAttribute, ColorData>( ( d, i ) => {
			var colorName = (ColorDataName)i;
			switch( d.ColorType ) {
				case ColorDataType.Preset:
					return new PresetColorData( colorName );
				case ColorDataType.Scheme:
					return new SchemeColorData( colorName );
				case ColorDataType.System:
					return new SystemColorData( colorName );
				default:
					switch( colorName ) {
						case ColorDataName.Transparent:
							return new RgbHexColorData( 0, new ColorTransformData( ColorTransformDataType.Alpha, 0 ) );
						default:
							return null;
					}
			}
		} ).ToArray();

		/// <summary>
		/// The i-th scheme description is taken as enum value StyleColorIndex + i, so scheme
		/// entries must be consecutive from there; GetDefaultThemeColor undoes this offset, e.g.
		/// Accent1ColorIndex (146) lands at position 5.
		/// </summary>
		private static readonly ColorData[] defaultThemeColors =
				colorDescriptions
						.Where( d => d.ColorType == ColorDataType.Scheme )
						.Select<ColorDescriptionAttribute, ColorData>( ( d, i ) => {
							int colorIndex = ColorContext.StyleColorIndex + i;
							var colorName = (ColorDataName)colorIndex;
							switch( colorName ) {
								case ColorDataName.ThemeBackground1:
									return new SystemColorData( ColorDataName.SystemWindow );
								case ColorDataName.ThemeText1:
									return new SystemColorData( ColorDataName.SystemWindowText );
								default:
									return new RgbHexColorData( (int)colorDescriptions[ colorIndex ].Argb & 0xffffff );
							}
						} )
						.ToArray();

		private ColorContext() {
		}

		/// <summary>
		/// Positive luminosity lightens with LumMod 1 - l plus LumOff l, e.g. 0.8 gives LumMod 0.2
		/// and LumOff 0.8. Negative luminosity darkens with LumMod 1 + l, e.g. -0.25 gives LumMod
		/// 0.75, and zero returns the colour unchanged.
		/// </summary>
		private static IEnumerable<ColorData> CreateLuminosityVariants(
				ColorData data, IEnumerable<double> luminosities ) {
			foreach( double luminosity in luminosities ) {
				if( luminosity > 0 ) {
					yield return data.AddTransforms( new[] {
						new ColorTransformData( ColorTransformDataType.LumMod, 1 - luminosity ),
						new ColorTransformData( ColorTransformDataType.LumOff, luminosity ) } );
				}
				else if( luminosity < 0 ) {
					yield return data.AddTransforms( new[] { new ColorTransformData( ColorTransformDataType.LumMod, 1 + luminosity ) } );
				}
				else {
					yield return data;
				}
			}
		}

		/// <summary>
		/// Index 2 and every preset are kept, and the n-th kept entry maps to enum value n + 2,
		/// which is right only if those entries are consecutive from value 2. Two kept entries with
		/// the same ARGB make ToDictionary throw during type initialisation.
		/// </summary>
		private static readonly IDictionary<int, ColorDataName> colorNames =
				colorDescriptions
						.Where( ( d, i ) => i == 2 || d.ColorType == ColorDataType.Preset )
						.Select( ( d, i ) => new {
							Key = (int)d.Argb,
							Value = i + 2
						} )
						.ToDictionary( x => x.Key, x => (ColorDataName)x.Value );

		private static readonly double[] themeLuminosities = { 0.8, 0.6, 0.4, -0.25, -0.5 };

		/// <summary>
		/// Maps each named colour, plus five luminosity variants of each of the ten theme slots, to
		/// itself, keyed by ColorData equality, so Cache can swap an equal colour for the shared
		/// instance. Any two entries that compare equal would make ToDictionary throw.
		/// </summary>
		private static readonly IDictionary<ColorData, ColorData> cache =
				namedColors
						.Where( x => x != null )
						.Concat( CreateLuminosityVariants( namedColors[ Text1ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Background1ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Text2ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Background2ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Accent1ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Accent2ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Accent3ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Accent4ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Accent5ColorIndex ], themeLuminosities ) )
						.Concat( CreateLuminosityVariants( namedColors[ Accent6ColorIndex ], themeLuminosities ) )
						.ToDictionary( x => x, x => x );

		public static readonly ColorContext Default = new ColorContext();

		public static ColorData GetNamedColor( ColorDataName colorName ) => namedColors[ (int)colorName ];

		public static ColorData Cache( ColorData data ) {
			if( data == null )
				return null;

			if( !ColorContext.cache.TryGetValue( data, out var cachedData ) )
				return data;

			return cachedData;
		}

		/// <summary>
		/// Matches by exact double equality, so 0.8 counts as a theme luminosity but 0.80000001
		/// does not.
		/// </summary>
		public static bool IsThemeLuminosity( double value ) => Array.IndexOf( themeLuminosities, value ) >= 0;

		public static ColorDataType GetColorNameDataType( ColorDataName colorName ) => colorDescriptions[ (int)colorName ].ColorType;

		public static ColorDataName GetStandardColorName( int argb ) =>
				ColorContext.colorNames.TryGetValue( argb, out var colorName )
						? colorName
						: ColorDataName.Custom;

		public static int GetStandardColorArgb( ColorDataName presetColorName ) {
			ColorDescriptionAttribute description = colorDescriptions[ (int)presetColorName ];
			return (int)description.Argb;
		}

		public static ColorData GetDefaultThemeColor( ColorDataName themeColorName ) =>
				defaultThemeColors[ (int)themeColorName - StyleColorIndex ];

		/// <summary>
		/// Returns 0 when the description's system name is not a known system colour.
		/// </summary>
		public static int GetSystemColorArgb( ColorDataName systemColorName ) =>
			SystemColors.TryGetColor( colorDescriptions[ (int)systemColorName ].SystemName, out Color systemColor )
					? systemColor.ToArgb()
					: 0;

		/// <summary>
		/// Folds the two theme ranges into one index: names at or above Text1ColorIndex move down
		/// by 12, so Text1 (154) gives 0, Background2 (157) gives 3 and Accent1 (146) gives 4.
		/// GetThemeColorName reverses this.
		/// </summary>
		public static int GetThemeColorIndex( ColorDataName themeColorName ) {
			int value = (int)themeColorName;
			int colorIndex = value - ( value >= Text1ColorIndex ? Text1ColorIndex - ThemeColorIndex : 0 );
			return colorIndex - ThemeColorIndex;
		}

		public static ColorDataName GetThemeColorName( int index ) {
			int colorIndex = ( index < 4 ) ? Text1ColorIndex : ThemeColorIndex;
			return (ColorDataName)( colorIndex + index );
		}

		public ColorData GetThemeColor( ColorDataName themeColorName ) => GetDefaultThemeColor( themeColorName );

		public ColorData GetStyleColor() => namedColors[ StyleColorIndex ];
	}
}
