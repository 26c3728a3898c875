/*
 * Holds the seven attributes of a text run and converts them into a WPF TextRunProperties for
 * formatting. The boolean setters report whether a value actually changed, which lets
 * TextParagraphBuilder drop its cached property objects only on real changes. Equals and
 * GetHashCode cover all seven attributes, while EqualsShapeable compares a subset. GetWpf builds
 * the WPF adapter once and keeps it in a field, and the nested typography class maps the feature
 * set onto WPF's typography properties, treating any nonzero feature value as on.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;

namespace  RalsaLin.Drawing.Text.Formatting
{
	internal sealed class  TextRunProperties : IEquatable<TextRunProperties>
	{
		public ITypeface Typeface { get; private set; }

		public double Size { get; private set; }

		public Language Language { get; private set; }

		public Color Color { get; private set; }

		public TypographyFeatures TypographyFeatures { get; private set; }

		public TextDecoration Underline { get; private set; }

		public TextDecoration Strikethrough { get; private set; }

		/// <summary>
		/// WPF adapter created by GetWpf on its first call.
		/// </summary>
		TextRunProperties.WpfTextRunProperties wpf;

		/// <summary>
		/// Leaves every attribute at its default; callers fill it with Set or the single setters.
		/// </summary>
		internal TextRunProperties()
		{
		}

		internal TextRunProperties(ITypeface typeface, double size, Language language, Color color, TypographyFeatures typographyFeatures, TextDecoration underline, TextDecoration strikethrough)
		{
			this.Typeface           = typeface;
			this.Size               = size;
			this.Language           = language;
			this.Color              = color;
			this.TypographyFeatures = typographyFeatures;
			this.Underline          = underline;
			this.Strikethrough      = strikethrough;
		}

		internal void Set(ITypeface typeface, double size, Language language, Color color, TypographyFeatures typographyFeatures, TextDecoration underline, TextDecoration strikethrough)
		{
			this.Typeface           = typeface;
			this.Size               = size;
			this.Language           = language;
			this.Color              = color;
			this.TypographyFeatures = typographyFeatures;
			this.Underline          = underline;
			this.Strikethrough      = strikethrough;
		}

		internal bool SetTypeface(ITypeface value)
		{
			// A null current typeface counts as a change, so the value is assigned and true
			// returned even when value is null as well; otherwise the current typeface's Equals
			// decides.
			if (Typeface == null || !Typeface.Equals(value))
			{
				Typeface = value;
				return true;
			}

			return false;
		}

		internal bool SetSize(double value)
		{
			// Plain == comparison: a NaN size never equals itself, so setting NaN always reports a
			// change.
			if (Size != value)
			{
				Size = value;
				return true;
			}

			return false;
		}

		internal bool SetLanguage(Language value)
		{
			if (Language != value)
			{
				Language = value;
				return true;
			}

			return false;
		}

		internal bool SetColor(Color value)
		{
			if (Color != value)
			{
				Color = value;
				return true;
			}

			return false;
		}

		internal bool SetTypographyFeatures(TypographyFeatures value)
		{
			if (TypographyFeatures != value)
			{
				TypographyFeatures = value;
				return true;
			}

			return false;
		}

		internal bool SetUnderline(TextDecoration value)
		{
			if (!TextDecoration.Equals(Underline, value))
			{
				Underline = value;
				return true;
			}

			return false;
		}

		internal bool SetStrikethrough(TextDecoration value)
		{
			if (!TextDecoration.Equals(Strikethrough, value))
			{
				Strikethrough = value;
				return true;
			}

			return false;
		}

		public override bool Equals(object obj)
		{
			var other = obj as TextRunProperties;

			if (other == null)
			{
				return false;
			}

			return Equals(other);
		}

		/// <summary>
		/// Value equality over all seven attributes, the same set GetHashCode mixes in, so equal
		/// objects hash alike.
		/// </summary>
		public bool Equals(TextRunProperties other)
		{
			return Typeface.Equals(other.Typeface) &&
			       Size == other.Size &&
			       Language == other.Language &&
			       Color == other.Color &&
			       TypographyFeatures == other.TypographyFeatures &&
			       TextDecoration.Equals(Underline, other.Underline) && TextDecoration.Equals(Strikethrough, other.Strikethrough);
		}

		public override int GetHashCode()
		{
			// Each attribute is folded in by Hash.Multiply on the running code plus the
			// attribute's hash, and Hash.Scramble finishes the result. Underline and strikethrough
			// contribute only when non-null.
			var code = Typeface.GetHashCode();

			code = Hash.Multiply(code) + Size.GetHashCode();
			code = Hash.Multiply(code) + Language.GetHashCode();
			code = Hash.Multiply(code) + Color.GetHashCode();
			code = Hash.Multiply(code) + TypographyFeatures.GetHashCode();

			if (Underline != null)
			{
				code = Hash.Multiply(code) + Underline.GetHashCode();
			}

			if (Strikethrough != null)
			{
				code = Hash.Multiply(code) + Strikethrough.GetHashCode();
			}

			return Hash.Scramble(code);
		}

		/// <summary>
		/// Compares only the attributes named here: underline and strikethrough are never compared,
		/// and typography features are skipped when excludeTypographyFeatures is true.
		/// </summary>
		internal bool EqualsShapeable(TextRunProperties other, bool excludeTypographyFeatures)
		{
			return Size == other.Size &&
			       Language == other.Language &&
			       Typeface.Equals(other.Typeface) &&
			       Color == other.Color &&
			       (excludeTypographyFeatures || TypographyFeatures == other.TypographyFeatures);
		}

		/// <summary>
		/// Creates the adapter on the first call and returns that same object on every later call,
		/// whatever fontPackageProvider and pixelsPerDip are passed then. Color becomes a WPF brush
		/// through an explicit cast.
		/// </summary>
		public System.Windows.Media.TextFormatting.TextRunProperties GetWpf(IWpfFontPackageProvider fontPackageProvider, double pixelsPerDip)
		{
			if (wpf == null)
			{
				wpf = new WpfTextRunProperties(Typeface.ToWpf(fontPackageProvider), Size, Language.CompatibleCulture, (System.Windows.Media.Brush)Color, TypographyFeatures, pixelsPerDip);
			}

			return wpf;
		}

		/// <summary>
		/// Fixed WPF run properties: background, decorations and effects are always null;
		/// everything else is captured once in the constructor.
		/// </summary>
		private sealed class WpfTextRunProperties : System.Windows.Media.TextFormatting.TextRunProperties
		{
			internal WpfTextRunProperties(System.Windows.Media.Typeface typeface, double fontRenderingEmSize, System.Globalization.CultureInfo cultureInfo, System.Windows.Media.Brush foregroundBrush, TypographyFeatures features, double pixelsPerDip)
			{
				Typeface            = typeface;
				FontRenderingEmSize = fontRenderingEmSize;
				CultureInfo         = cultureInfo;
				ForegroundBrush     = foregroundBrush;
				// An empty feature set gives null typography properties.
				TypographyProperties = features.Count > 0 ? new WpfTextRunTypographyProperties(features) : null;

				// NaN means no pixels-per-dip value, and the setter is then not called.
				if (!double.IsNaN(pixelsPerDip))
				{
					SetPixelsPerDip(pixelsPerDip);
				}
			}

			public override System.Windows.Media.Typeface Typeface { get; }
			public override double FontRenderingEmSize { get; }
			public override double FontHintingEmSize => 12;
			public override System.Globalization.CultureInfo CultureInfo { get; }
			public override System.Windows.Media.Brush ForegroundBrush { get; }
			public override System.Windows.Media.Brush BackgroundBrush => null;
			public override System.Windows.TextDecorationCollection TextDecorations => null;
			public override TextEffectCollection TextEffects => null;
			public override System.Windows.Media.TextFormatting.TextRunTypographyProperties TypographyProperties { get; }

			private void SetPixelsPerDip(double value)
			{
				// Does nothing when setPixelsPerDipAction is null, that is when WPF's
				// TextRunProperties has no PixelsPerDip property.
				setPixelsPerDipAction?.Invoke(this, value);
			}

			/// <summary>
			/// Resolved once by reflection: the setter delegate exists only if the base class
			/// exposes PixelsPerDip, so the code works whether or not the loaded WPF has that
			/// property.
			/// </summary>
			private static readonly Action<System.Windows.Media.TextFormatting.TextRunProperties, double> setPixelsPerDipAction   = typeof(System.Windows.Media.TextFormatting.TextRunProperties).GetProperty("PixelsPerDip") != null ? ReflectionHelper.CreatePropertySetDelegate<System.Windows.Media.TextFormatting.TextRunProperties, double>("PixelsPerDip") : null;
		}

		/// <summary>
		/// Maps the feature set onto WPF typography properties. A boolean feature is on when its
		/// tag is present with a nonzero value; an absent tag gives the default on each line, true
		/// for liga, clig, calt and kern and false for all others. Enum properties come from
		/// GetTagIndex over the tag arrays below.
		/// </summary>
		private sealed class WpfTextRunTypographyProperties : System.Windows.Media.TextFormatting.TextRunTypographyProperties
		{
			/// <summary>
			/// Each array lists tags in the order of the matching WPF enum, with Unspecified at
			/// index 0 standing for the enum's zero value, because the found index is cast straight
			/// to the enum.
			/// </summary>
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] variants = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.sups, TypographyFeatureTag.subs, TypographyFeatureTag.ordn, TypographyFeatureTag.sinf, TypographyFeatureTag.ruby };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] capitals = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.c2sc, TypographyFeatureTag.smcp, TypographyFeatureTag.c2pc, TypographyFeatureTag.pcap, TypographyFeatureTag.unic, TypographyFeatureTag.titl };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] fraction = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.frac, TypographyFeatureTag.afrc };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] numeralStyle = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.lnum, TypographyFeatureTag.onum };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] numeralAlignment = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.pnum, TypographyFeatureTag.tnum };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] eastAsianWidths = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.pwid, TypographyFeatureTag.fwid, TypographyFeatureTag.hwid, TypographyFeatureTag.twid, TypographyFeatureTag.qwid };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly TypographyFeatureTag[] eastAsianLanguage = { TypographyFeatureTag.Unspecified, TypographyFeatureTag.jp78, TypographyFeatureTag.jp83, TypographyFeatureTag.jp90, TypographyFeatureTag.jp04, TypographyFeatureTag.hojo, TypographyFeatureTag.nlck, TypographyFeatureTag.smpl, TypographyFeatureTag.trad, TypographyFeatureTag.tnam };

			private readonly TypographyFeatures features;

			internal WpfTextRunTypographyProperties(TypographyFeatures features)
			{
				this.features = features;
			}

			public override bool StandardLigatures       => features.TryGetValue(TypographyFeatureTag.liga, out var value) ? value != 0 : true;
			public override bool ContextualLigatures     => features.TryGetValue(TypographyFeatureTag.clig, out var value) ? value != 0 : true;
			public override bool DiscretionaryLigatures  => features.TryGetValue(TypographyFeatureTag.dlig, out var value) ? value != 0 : false;
			public override bool HistoricalLigatures     => features.TryGetValue(TypographyFeatureTag.hlig, out var value) ? value != 0 : false;
			public override bool CaseSensitiveForms      => features.TryGetValue(TypographyFeatureTag.@case, out var value) ? value != 0 : false;
			public override bool ContextualAlternates    => features.TryGetValue(TypographyFeatureTag.calt, out var value) ? value != 0 : true;
			public override bool HistoricalForms         => features.TryGetValue(TypographyFeatureTag.hist, out var value) ? value != 0 : false;
			public override bool Kerning                 => features.TryGetValue(TypographyFeatureTag.kern, out var value) ? value != 0 : true;
			public override bool CapitalSpacing          => features.TryGetValue(TypographyFeatureTag.cpsp, out var value) ? value != 0 : false;
			public override bool StylisticSet1           => features.TryGetValue(TypographyFeatureTag.ss01, out var value) ? value != 0 : false;
			public override bool StylisticSet2           => features.TryGetValue(TypographyFeatureTag.ss02, out var value) ? value != 0 : false;
			public override bool StylisticSet3           => features.TryGetValue(TypographyFeatureTag.ss03, out var value) ? value != 0 : false;
			public override bool StylisticSet4           => features.TryGetValue(TypographyFeatureTag.ss04, out var value) ? value != 0 : false;
			public override bool StylisticSet5           => features.TryGetValue(TypographyFeatureTag.ss05, out var value) ? value != 0 : false;
			public override bool StylisticSet6           => features.TryGetValue(TypographyFeatureTag.ss06, out var value) ? value != 0 : false;
			public override bool StylisticSet7           => features.TryGetValue(TypographyFeatureTag.ss07, out var value) ? value != 0 : false;
			public override bool StylisticSet8           => features.TryGetValue(TypographyFeatureTag.ss08, out var value) ? value != 0 : false;
			public override bool StylisticSet9           => features.TryGetValue(TypographyFeatureTag.ss09, out var value) ? value != 0 : false;
			public override bool StylisticSet10          => features.TryGetValue(TypographyFeatureTag.ss10, out var value) ? value != 0 : false;
			public override bool StylisticSet11          => features.TryGetValue(TypographyFeatureTag.ss11, out var value) ? value != 0 : false;
			public override bool StylisticSet12          => features.TryGetValue(TypographyFeatureTag.ss12, out var value) ? value != 0 : false;
			public override bool StylisticSet13          => features.TryGetValue(TypographyFeatureTag.ss13, out var value) ? value != 0 : false;
			public override bool StylisticSet14          => features.TryGetValue(TypographyFeatureTag.ss14, out var value) ? value != 0 : false;
			public override bool StylisticSet15          => features.TryGetValue(TypographyFeatureTag.ss15, out var value) ? value != 0 : false;
			public override bool StylisticSet16          => features.TryGetValue(TypographyFeatureTag.ss16, out var value) ? value != 0 : false;
			public override bool StylisticSet17          => features.TryGetValue(TypographyFeatureTag.ss17, out var value) ? value != 0 : false;
			public override bool StylisticSet18          => features.TryGetValue(TypographyFeatureTag.ss18, out var value) ? value != 0 : false;
			public override bool StylisticSet19          => features.TryGetValue(TypographyFeatureTag.ss19, out var value) ? value != 0 : false;
			public override bool StylisticSet20          => features.TryGetValue(TypographyFeatureTag.ss20, out var value) ? value != 0 : false;
			public override bool SlashedZero             => features.TryGetValue(TypographyFeatureTag.zero, out var value) ? value != 0 : false;
			public override bool MathematicalGreek       => features.TryGetValue(TypographyFeatureTag.mgrk, out var value) ? value != 0 : false;
			public override bool EastAsianExpertForms    => features.TryGetValue(TypographyFeatureTag.expt, out var value) ? value != 0 : false;
			/// <summary>
			/// Example: sups=1 gives index 1; no tag from the array set gives 0.
			/// </summary>
			public override FontVariants Variants        => (FontVariants)GetTagIndex(variants);
			/// <summary>
			/// Like the other enum properties, but c2sc at index 1 and c2pc at index 3 count only
			/// when smcp or pcap respectively is also on. Example: c2sc=1 alone finds index 1, smcp
			/// is missing, so 0; c2sc=1 with smcp=1 keeps 1.
			/// </summary>
			public override FontCapitals Capitals
			{
				get
				{
					var index = GetTagIndex(capitals);

					switch (index)
					{
						case 1:
						{
							if (!features.TryGetValue(TypographyFeatureTag.smcp, out var value) || value == 0)
							{
								index = 0;
							}

							break;
						}

						case 3:
						{
							if (!features.TryGetValue(TypographyFeatureTag.pcap, out var value) || value == 0)
							{
								index = 0;
							}

							break;
						}
					}

					return (FontCapitals)index;
				}
			}

			public override FontFraction Fraction             => (FontFraction)GetTagIndex(fraction);
			public override FontNumeralStyle NumeralStyle     => (FontNumeralStyle)GetTagIndex(numeralStyle);
			public override FontNumeralAlignment NumeralAlignment => (FontNumeralAlignment)GetTagIndex(numeralAlignment);
			/// <summary>
			/// Same pattern as Capitals: pwid at index 1 needs palt on and hwid at index 3 needs
			/// halt on, otherwise the result falls back to 0.
			/// </summary>
			public override FontEastAsianWidths EastAsianWidths
			{
				get
				{
					var index = GetTagIndex(eastAsianWidths);

					switch (index)
					{
						case 1:
						{
							if (!features.TryGetValue(TypographyFeatureTag.palt, out var value) || value == 0)
							{
								index = 0;
							}

							break;
						}

						case 3:
						{
							if (!features.TryGetValue(TypographyFeatureTag.halt, out var value) || value == 0)
							{
								index = 0;
							}

							break;
						}
					}

					return (FontEastAsianWidths)index;
				}
			}

			public override FontEastAsianLanguage EastAsianLanguage => (FontEastAsianLanguage)GetTagIndex(eastAsianLanguage);
			/// <summary>
			/// Counted features pass their stored value through as an int; an absent tag gives 0.
			/// </summary>
			public override int StandardSwashes => features.TryGetValue(TypographyFeatureTag.swsh, out var value) ? (int)value : 0;
			public override int ContextualSwashes => features.TryGetValue(TypographyFeatureTag.cswh, out var value) ? (int)value : 0;
			public override int StylisticAlternates => features.TryGetValue(TypographyFeatureTag.salt, out var value) ? (int)value : 0;
			public override int AnnotationAlternates => features.TryGetValue(TypographyFeatureTag.nalt, out var value) ? (int)value : 0;

			/// <summary>
			/// Returns the first index from 1 upward whose tag is present with a nonzero value, or
			/// 0 when there is none. Earlier tags win: with both lnum=1 and onum=1 in numeralStyle
			/// the result is 1.
			/// </summary>
			private int GetTagIndex(TypographyFeatureTag[] tags)
			{
				for (var i = 1; i < tags.Length; i++)
				{
					if (features.TryGetValue(tags[i], out var value) && value != 0)
					{
						return i;
					}
				}

				return 0;
			}
		}
	}
}
