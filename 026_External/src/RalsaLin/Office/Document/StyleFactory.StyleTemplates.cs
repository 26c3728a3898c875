/*
 * Wraps a ready-made style together with the optional type of the style it builds on, so one
 * prototype can be kept per template. Three sealed variants hold a paragraph, character or table
 * style. Each exposes the stored instance through Style and hands out separate copies through
 * CloneStyle, so the prototype it keeps is not the object returned by CloneStyle.
 */
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document
{
	internal static partial class StyleFactory
	{
		#region StyleTemplate

		/// <summary>
		/// Base of the three templates; each subclass keeps its style in a field of the concrete
		/// type, so CloneStyle can return the copy already cast.
		/// </summary>
		abstract class StyleTemplate
		{
			#region Public

			public abstract Style Style { get; }

			public abstract Style CloneStyle();

			// The style that this style should be based on.
			public StyleTemplateType? BaseStyle { get; private set; }

			#endregion

			#region Constructior / Destructor

			/// <summary>
			/// BaseStyle is fixed here and its setter is private, so it cannot change after
			/// construction; null is accepted.
			/// </summary>
			protected StyleTemplate(StyleTemplateType? baseStyle)
			{
				BaseStyle = baseStyle;
			}

			#endregion
		}

		#endregion

		#region ParagraphStyleTemplate

		private sealed class ParagraphStyleTemplate : StyleTemplate
		{
			private readonly ParagraphStyle style = null;

			public ParagraphStyleTemplate(ParagraphStyle style, StyleTemplateType? baseStyle)
				: base(baseStyle)
			{
				this.style = style;
			}

			public override Style Style { get { return style; } }

			public override Style CloneStyle()
			{
				return (ParagraphStyle)style.Clone();
			}
		}

		#endregion

		#region CharacterStyleTemplate

		private sealed class CharacterStyleTemplate : StyleTemplate
		{
			private readonly CharacterStyle style = null;

			public CharacterStyleTemplate(CharacterStyle style, StyleTemplateType? baseStyle)
				: base(baseStyle)
			{
				this.style = style;
			}

			public override Style Style { get { return style; } }

			public override Style CloneStyle()
			{
				return (CharacterStyle)style.Clone();
			}
		}

		#endregion

		#region TableStyleTemplate

		private sealed class TableStyleTemplate : StyleTemplate
		{
			private readonly TableStyle style = null;

			public TableStyleTemplate(TableStyle style, StyleTemplateType? baseStyle)
				: base(baseStyle)
			{
				this.style = style;
			}

			public override Style Style { get { return style; } }

			public override Style CloneStyle()
			{
				return (TableStyle)style.Clone();
			}
		}

		#endregion
	}
}
