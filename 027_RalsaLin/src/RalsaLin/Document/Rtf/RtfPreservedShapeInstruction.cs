/*
 * Records a preserved shape's bounds, link and z-order values, header and anchor-lock flags, and
 * horizontal and vertical placement flags, along with wrapping values and an optional picture or
 * text box. Nullable integers let an absent value stay null instead of reading as zero, while the
 * booleans default to false. The shape-properties object is created once and exposed without a
 * setter, so callers change its contents but never replace it. GetElementType picks the element
 * kind from whichever content object is attached.
 */
using System.Collections.Generic;

namespace RalsaLin.Document.Rtf
{
	internal sealed class RtfPreservedShapeInstruction
	{
		/// <summary>
		/// Readonly, and assigned only in the constructor, so every reader of this instance shares
		/// the same properties object.
		/// </summary>
		private readonly RtfShapeProperties shapeProperties;

		/// <summary>
		/// Each bound stays null when no value was set, so code reading it can tell a missing
		/// coordinate from a real 0.
		/// </summary>
		private int? left;

		private int? right;

		private int? top;

		private int? bottom;

		private int? linkId;

		private int? zOrder;

		private bool headerShape;

		private bool lockAnchor;

		/// <summary>
		/// These placement flags are independent, and nothing here stops more than one horizontal
		/// or vertical flag from being true at once.
		/// </summary>
		private bool horizontalPage;

		private bool horizontalMargin;

		private bool horizontalColumn;

		private bool horizontalIgnore;

		private bool verticalPage;

		private bool verticalMargin;

		private bool verticalParagraph;

		private bool verticalIgnore;

		/// <summary>
		/// Stored as raw integers with no range check. Any interpretation of their values is left
		/// to the code that reads them.
		/// </summary>
		private int? wrappingStyle;

		private int? wrapText;

		private int? relativeZOrder;

		/// <summary>
		/// The picture and text box may both be set, and GetElementType decides which one counts.
		/// </summary>
		private Picture picture;

		private TextBox textBox;

		public RtfPreservedShapeInstruction()
		{
			// Created eagerly so that ShapeProperties never returns null.
			this.shapeProperties = new RtfShapeProperties();
		}

		public int? Left
		{
			get
			{
				return this.left;
			}
			set
			{
				this.left = value;
			}
		}

		public int? Right
		{
			get
			{
				return this.right;
			}
			set
			{
				this.right = value;
			}
		}

		public int? Top
		{
			get
			{
				return this.top;
			}
			set
			{
				this.top = value;
			}
		}

		public int? Bottom
		{
			get
			{
				return this.bottom;
			}
			set
			{
				this.bottom = value;
			}
		}

		public int? LinkId
		{
			get
			{
				return this.linkId;
			}
			set
			{
				this.linkId = value;
			}
		}

		public int? ZOrder
		{
			get
			{
				return this.zOrder;
			}
			set
			{
				this.zOrder = value;
			}
		}

		public bool HeaderShape
		{
			get
			{
				return this.headerShape;
			}
			set
			{
				this.headerShape = value;
			}
		}

		public bool LockAnchor
		{
			get
			{
				return this.lockAnchor;
			}
			set
			{
				this.lockAnchor = value;
			}
		}

		public bool HorizontalPage
		{
			get
			{
				return this.horizontalPage;
			}
			set
			{
				this.horizontalPage = value;
			}
		}

		public bool HorizontalMargin
		{
			get
			{
				return this.horizontalMargin;
			}
			set
			{
				this.horizontalMargin = value;
			}
		}

		public bool HorizontalColumn
		{
			get
			{
				return this.horizontalColumn;
			}
			set
			{
				this.horizontalColumn = value;
			}
		}

		public bool HorizontalIgnore
		{
			get
			{
				return this.horizontalIgnore;
			}
			set
			{
				this.horizontalIgnore = value;
			}
		}

		public bool VerticalPage
		{
			get
			{
				return this.verticalPage;
			}
			set
			{
				this.verticalPage = value;
			}
		}

		public bool VerticalMargin
		{
			get
			{
				return this.verticalMargin;
			}
			set
			{
				this.verticalMargin = value;
			}
		}

		public bool VerticalParagraph
		{
			get
			{
				return this.verticalParagraph;
			}
			set
			{
				this.verticalParagraph = value;
			}
		}

		public bool VerticalIgnore
		{
			get
			{
				return this.verticalIgnore;
			}
			set
			{
				this.verticalIgnore = value;
			}
		}

		public int? WrappingStyle
		{
			get
			{
				return this.wrappingStyle;
			}
			set
			{
				this.wrappingStyle = value;
			}
		}

		public int? WrapText
		{
			get
			{
				return this.wrapText;
			}
			set
			{
				this.wrapText = value;
			}
		}

		public int? RelativeZOrder
		{
			get
			{
				return this.relativeZOrder;
			}
			set
			{
				this.relativeZOrder = value;
			}
		}

		public Picture Picture
		{
			get
			{
				return this.picture;
			}
			set
			{
				this.picture = value;
			}
		}

		public TextBox TextBox
		{
			get
			{
				return this.textBox;
			}
			set
			{
				this.textBox = value;
			}
		}

		public RtfShapeProperties ShapeProperties
		{
			get
			{
				return this.shapeProperties;
			}
		}

		public ElementType GetElementType()
		{
			ElementType result;
			// The text box is checked first, so it wins over a picture. For example, with both set
			// the result is TextBox, with only a picture it is Picture, and with neither it falls
			// back to Shape.
			if (this.TextBox != null)
			{
				result = ElementType.TextBox;
			}
			else
			{
				if (this.Picture != null)
				{
					result = ElementType.Picture;
				}
				else
				{
					result = ElementType.Shape;
				}
			}
			return result;
		}
	}
}
