/*
 * Turns one PDF text content item into a WPF GlyphRun. CreateGlyphRun collects the item's content
 * characters and Unicode string, picks a GlyphTypeface (from the renderer context, or else from
 * the typeface WPF text layout chooses for the string), maps each content character to a glyph
 * index according to the font kind, and computes each glyph's advance from the PDF text state.
 * Glyph indices and advances are produced one per content character so the arrays line up. The
 * Unicode string is walked alongside them, advancing by each character's UnicodeLength. A
 * StringBuilder field is reused between glyph lookups.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Drawing.Text;
using StyleSimulations = RalsaLin.Office.Drawing.StyleSimulations;

namespace RalsaLin.Office.Pdf.Rendering {
	/// <summary>
	/// <see cref="GlyphRun"/>をビルドします。
	/// </summary>
	internal sealed class WpfGlyphRunBuilder {
		/// <summary>
		/// Source of GlyphTypeface and Typeface objects for PDF fonts, both for direct lookup and
		/// for the layout-based fallback.
		/// </summary>
		private readonly WpfRendererContext context;
		/// <summary>
		/// Scratch buffer for glyph-name-to-Unicode conversion; it is cleared before every use
		/// because it is shared across calls.
		/// </summary>
		private readonly StringBuilder unicodeBuilder = new StringBuilder();

		internal WpfGlyphRunBuilder(WpfRendererContext context) {
			this.context = context;
		}

		public GlyphRun CreateGlyphRun(PdfTextContent textContent, Double renderingEmSize, Point baselineOrigin, Double advanceWidthScale) {
			String text = null;
			Boolean displacementDefined = false;
			var contentChars = new List<PdfContentChar>();
			// The Unicode string and DisplacementDefined are read only after enumeration has run
			// to the end, so both describe the whole run.
			using (var enumerator = textContent.GetEnumerator(true, true)) {
				while (enumerator.MoveNext())
					contentChars.Add(enumerator.Current);
				text = enumerator.Unicode;
				displacementDefined = enumerator.DisplacementDefined;
			}

			// 何も表示しない場合
			if (contentChars.Count == 0)
				return null;

			var font = textContent.formatData.Text.Font;

			// Type3Fontの場合は改行を除いて空白に置き換える
			if (font.Subtype == PdfObjectType.Type3) {
				var chars = text.ToCharArray();

				for (var i = 0; i < chars.Length; i++) {
					// Every code from 1 to 31 becomes a space, CR and LF included, while code 0 is
					// kept. The string length does not change, so text indices stay aligned with
					// the content characters.
					if (chars[i] >= (Char) 1 && chars[i] <= (Char) 31)
						chars[i] = ' ';
				}

				text = new String(chars);
			}

			var isFallbackGlyphTypeface = false;
			var glyphTypeface = this.GetGlyphTypeface(textContent, text, out isFallbackGlyphTypeface);

			// GlyphTypefaceが作成できなかった場合
			if (glyphTypeface == null)
				return null;

			// グリフインデックスを計算する
			var contentCharArray = contentChars .ToArray();
			// Every branch of GetGlyphIndicies yields exactly one index per content character, so
			// this array has the same length as contentCharArray.
			var glyphIndices = this.GetGlyphIndicies(font, glyphTypeface, text, contentCharArray, isFallbackGlyphTypeface).ToArray();

			// 文字の幅を計算する
			var advanceWidths = CalculateAdvanceWidths(font, glyphTypeface, textContent, text, glyphIndices, contentCharArray, displacementDefined, advanceWidthScale).ToArray();
			// WPF requires one advance per glyph; this keeps the advance count equal to the glyph
			// count whichever width source was used.
			Array.Resize(ref advanceWidths, glyphIndices.Length);

			// クラスターマップを作成（ひとつ以上の文字から構成されている場合）
			ushort[] clusterMap = null;

			// A GlyphRun accepts a null cluster map only when characters and glyphs correspond one
			// to one. For example, one content character that decodes to "fi" gives 2 characters
			// and 1 glyph.
			if (glyphIndices.Length != text.Length)
				clusterMap = new ushort[text.Length];

			var glyphOffsets = (IList<Point>) null;

			// Bidi level 0 and non-sideways layout; glyph offsets, device font name, caret stops
			// and language are left null.
			return new GlyphRun(glyphTypeface, 0, false, renderingEmSize, glyphIndices, baselineOrigin, advanceWidths,
glyphOffsets,
 text.ToCharArray(), null, clusterMap, null, null);
		}

		private GlyphTypeface GetGlyphTypeface(PdfTextContent textContent, String text, out Boolean isFallbackGlyphTypeface) {
			var styleSimulations = StyleSimulations.None;

			if (textContent.formatData.IsBoldSimulated)
				styleSimulations |= StyleSimulations.BoldSimulation;

			if (textContent.textTransform.IsObliqueSimulated)
				styleSimulations |= StyleSimulations.ItalicSimulation;

			// The out flag may already be set by the context. When the context returns nothing,
			// the flag is forced to true, and if the fallback also fails the caller gets null.
			var glyphTypeface = this.context.GetGlyphTypeface(textContent.formatData.Text.Font, styleSimulations, out isFallbackGlyphTypeface);

			// 通常の取得ができなかった時はText.GetGlyphTypeface()から取得を試みる
			if (glyphTypeface == null) {
				glyphTypeface = GetFallbackGlyphTypeface(textContent.formatData.Text.Font, styleSimulations, text);
				isFallbackGlyphTypeface = true;
			}

			return glyphTypeface;
		}

		private GlyphTypeface GetFallbackGlyphTypeface(PdfBasicFont font, StyleSimulations styleSimulations, String text) {
			var typeface = this.context.GetTypeface(font, styleSimulations);
			// The string is laid out at an arbitrary size of 10 only to learn which typefaces WPF
			// font fallback assigns to it. Each resulting GlyphRunDrawing carries one typeface.
			var formattedText = new FormattedText(text, CultureInfo.InvariantCulture, FlowDirection.LeftToRight, typeface, 10d, Brushes.Black);
			var drawingGroup = new DrawingGroup();

			using (var context = drawingGroup.Open())
				context.DrawText(formattedText, new Point());

			GlyphTypeface glyphTypeface = null;
			var unsupportedGlyphCount = -1;

			// The first typeface found is kept. At the first different typeface, the kept one is
			// scored, and a later typeface replaces it only if it has strictly fewer unsupported
			// code points. The search stops as soon as a score reaches 0. If layout yields no
			// glyph runs, the result is null.
			foreach (var childGlyphTypeface in GetContentDrawings<GlyphRunDrawing>(drawingGroup).Select(glyphRunDrawing => glyphRunDrawing.GlyphRun.GlyphTypeface)) {
				if (glyphTypeface == null) {
					glyphTypeface = childGlyphTypeface;
					continue;
				}

				if (childGlyphTypeface == glyphTypeface)
					continue;

				if (unsupportedGlyphCount == -1) {
					unsupportedGlyphCount = CountGlyphTypefaceUnsupportedGlyphs(glyphTypeface, text);

					if (unsupportedGlyphCount == 0)
						break;
				}

				// 無視するグリフが少ないものを優先する
				var newUnsupportedGlyphCount = CountGlyphTypefaceUnsupportedGlyphs(childGlyphTypeface, text);

				if (newUnsupportedGlyphCount < unsupportedGlyphCount) {
					unsupportedGlyphCount = newUnsupportedGlyphCount;
					glyphTypeface = childGlyphTypeface;

					if (unsupportedGlyphCount == 0)
						break;
				}
			}

			return glyphTypeface;
		}

		/// <summary>
		/// Walks nested groups depth first in child order and returns each leaf drawing cast to T.
		/// </summary>
		private static IEnumerable<T> GetContentDrawings<T>(DrawingGroup group) where T : System.Windows.Media.Drawing {
			foreach (var child in group.Children) {
				var childGroup = child as DrawingGroup;

				if (childGroup == null) {
					yield return (T) child;
				} else {
					foreach (var grandChild in GetContentDrawings<T>(childGroup))
						yield return grandChild;
				}
			}
		}

		/// <summary>
		/// Scores how well a typeface covers the text. 0 means every code point has a real glyph.
		/// </summary>
		private static Int32 CountGlyphTypefaceUnsupportedGlyphs(GlyphTypeface glyphTypeface, String text) {
			var result = 0;
			var characterToGlyphMap = glyphTypeface.CharacterToGlyphMap;

			for (var i = 0; i < text.Length;) {
				var count = 0;
				Boolean combined = false;
				var codePoint = UnicodeUtility.GetCodePoint(text, i, out count, out combined);

				// A code point counts as unsupported when it is not valid (the last out value of
				// GetCodePoint is false only for a lone surrogate), is absent from the map, or
				// maps to glyph 0, the missing-glyph index.
				if (!combined || !characterToGlyphMap.TryGetValue(codePoint, out var index) || index == 0)
					result++;

				i += count;
			}

			return result;
		}

		private IEnumerable<UInt16> GetGlyphIndicies(PdfBasicFont font, GlyphTypeface glyphTypeface, String text, PdfContentChar[] contentChars, Boolean isFallbackGlyphTypeface) {
			if (isFallbackGlyphTypeface) {
				if (glyphTypeface.Symbol) {
					for (var i = 0; i < contentChars.Length; i++)
						yield return (UInt16) contentChars[i].Id;
				} else {
					// textIndex points at the first UTF-16 unit of each character's Unicode text.
					// Only that unit is looked up, so a character whose Unicode is two units long
					// uses its first unit and then moves textIndex on by 2.
					for (int i = 0, textIndex = 0; i < contentChars.Length; i++) {
						var contentChar = contentChars[i];
						var c = text[textIndex];

						// U+FFFD in the text marks a character that has no usable Unicode mapping.
						if (c == '\uFFFD') {
							// 置換文字の場合、改行は空白として扱い、それ以外は文字IDをそのまま使用する
							if (contentChar.Id == 10 || contentChar.Id == 13)
								yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(32, out var spaceIndex) ? spaceIndex : (UInt16) 0;
							else
								yield return (UInt16) contentChar.Id;
						} else {
							yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(c, out var index) ? index : (UInt16) 0;
						}

						textIndex += contentChar.UnicodeLength;
					}
				}
			} else {
				if (font.IsSimple) {
					var isSymbolic = PdfFontDescriptorFlagsHelper.IsSymbolic(font.FontDescriptor.Flags);
					var packFontGlyphTypeface = glyphTypeface.FontUri as WpfPackFontUri;
					// MacRoman向けの特別処理
					if (packFontGlyphTypeface != null && packFontGlyphTypeface.IsCMapMacRoman) {
						for (var i = 0; i < contentChars.Length; i++) {
							var charCode = contentChars[i];
							// 記号系フォントの場合は改行以下の制御文字は変換しない
							var code = isSymbolic && charCode.Id < 32 ? charCode.Id :  WpfPackFontUri.GetCharFromMacRomanCode(charCode.Id);

							yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(code, out var index) ? index : (UInt16) 0;
						}
					} else {
						var simpleFont = (PdfSimpleFont) font;

						// Non-symbolic simple fonts with an explicit or implicit encoding go
						// through glyph names. Otherwise the raw character code is looked up
						// directly as a character in the cmap.
						if ((simpleFont.Encoding != null || simpleFont.ImplicitBaseEncoding != null) && !isSymbolic) {
							for (var i = 0; i < contentChars.Length; i++) {
								var charCode = contentChars[i];
								var codePoint = simpleFont.Decode((Byte) charCode.Id);

								if (codePoint.Array == null) {
									yield return 0;
									continue;
								}

								this.unicodeBuilder.Length = 0;
								// A glyph name can expand to several Unicode units. Only a
								// single-unit result can be looked up in CharacterToGlyphMap.
								AdobeGlyphList.ToString(codePoint, false, this.unicodeBuilder);

								if (this.unicodeBuilder.Length == 1) {
									yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(this.unicodeBuilder[0], out var index) ? index : (UInt16) 0;
								} else {
									// 数を合わせるために存在しないグリフを設定
									yield return 0;
								}
							}
						} else {
							for (var i = 0; i < contentChars.Length; i++) {
								var charCode = contentChars[i];

								yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(charCode.Id, out var index) ? index : (UInt16) 0;
							}
						}
					}
				} else {
					var compositeFont = (PdfType0Font) font;
					var cidFont = compositeFont.DescendantFont;
					var cidFontT19 = cidFont as PdfType2CIDFont;

					if (cidFontT19 != null) { // Type2 (TrueType)
						// With a CIDToGIDMap the font maps each CID to a glyph index. Without one,
						// the CID is used as the glyph index unchanged.
						if (cidFontT19.CIDToGIDMap != null) {
							for (var i = 0; i < contentChars.Length; i++) {
								var charCode = contentChars[i];

								yield return cidFontT19.GetGlyphIndex(charCode.Id);
							}
						} else {
							for (var i = 0; i < contentChars.Length; i++) {
								var charCode = contentChars[i];

								yield return (UInt16) charCode.Id;
							}
						}
					} else {
						var cidFontT09 = (compositeFont.DescendantFont as PdfType0CIDFont);

						// CFF／OpenTypeは文字IDがそのまま参照されているはず
						if (cidFontT09 != null && cidFontT09.EmbeddedFontProgram is PdfOpenTypeFontProgram) {
							for (var i = 0; i < contentChars.Length; i++) {
								var charCode = contentChars[i];

								yield return (UInt16) charCode.Id;
							}
						} else {
							// 数を合わせるために存在しないグリフを設定
							for (var i = 0; i < contentChars.Length; i++)
								yield return (UInt16) 0;
						}
					}
				}
			}
		}

		private static IEnumerable<Double> CalculateAdvanceWidths(PdfBasicFont font, GlyphTypeface glyphTypeface, PdfTextContent textContent, String text, UInt16[] glyphIndices, PdfContentChar[] contentChars, Boolean displacementDefined, Double scale) {
			var textData = textContent.formatData.Text;
			var fontSize = textData.Size;
			var characterSpacing = textData.CharacterSpacing;
			var wordSpacing = textData.WordSpacing;
			var horizontalScaling = textData.HorizontalScaling;
			var adjustment = GetPositionAdjustments(contentChars).ToArray();
			var index = 0;
			var textIndex = 0;

			foreach (var advanceWidth in GetGlyphAdvanceWidths(font, glyphTypeface, glyphIndices, contentChars, displacementDefined)) {
				// The adjustment stored on the next character narrows the current glyph's advance.
				// The last glyph gets 0.
				var nextAdjustment = index < adjustment.Length - 1 ? adjustment[index + 1] : 0;
				// Example: advance 0.5 em, next adjustment 100/1000 = 0.1, size 10, character
				// spacing 1, non-space character, horizontal scaling 1 gives (0.5 − 0.1) × 10 + 1
				// = 5. Word spacing applies only when the character's first Unicode unit is a
				// space.
				var v = ((advanceWidth - nextAdjustment) * fontSize + characterSpacing + (text[textIndex] == ' ' ? wordSpacing : 0)) * horizontalScaling;

				if (v < 0) // 負の値にするとWpfGlyphRunの描画自体がおかしくなる
					v = 0;

				yield return scale * v;

				// インデックス計算
				textIndex += contentChars[index].UnicodeLength;
				index++;
			}
		}

		private static IEnumerable<Double> GetGlyphAdvanceWidths(PdfBasicFont font, GlyphTypeface glyphTypeface, UInt16[] glyphIndices, PdfContentChar[] contentChars, Boolean displacementDefined) {
			Double scale;
			var type3Font = font as PdfType3Font;

			if (type3Font != null) {
				var fontMatrix = type3Font.FontMatrix;
				// For a Type3 font, only the horizontal scale of FontMatrix converts glyph-space
				// displacements to em units. Other fonts use the 1/1000 em convention.
				scale = fontMatrix.M11;
			} else {
				scale = 0.001;
			}

			if (displacementDefined) {
				for (var i = 0; i < contentChars.Length; i++)
					yield return contentChars[i].Displacement * scale;
			} else {
				for (var i = 0; i < glyphIndices.Length; i++) {
					var gi = glyphIndices[i];
					// GlyphTypeface advance widths are already in em units, so no scale is applied
					// here. A glyph missing from the table advances by 0.
					var width = glyphTypeface.AdvanceWidths.TryGetValue(gi, out var w) ? w : 0;

					yield return width;
				}
			}
		}

		private static IEnumerable<Double> GetPositionAdjustments(PdfContentChar[] contentChars) {
			foreach (var contentChar in contentChars)
				yield return contentChar.PositionAdjustment / 1000d;
		}
	}
}
