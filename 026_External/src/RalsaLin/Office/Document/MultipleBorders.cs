using RalsaLin.Office.Document.StyleImplementation;
using System;
using System.Collections.Generic;
using System.Collections;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.CompilerServices;
using System.ComponentModel;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Describes multiple borders and the way they are applied.
	/// </summary>
	public sealed class MultipleBorders : IEnumerable
	{
		/// <summary>
		/// Kept as given and never read by the code below.
		/// </summary>
		private readonly object provider;

		/// <summary>
		/// The order of this list defines each border's index, so it must match the order the
		/// getter and setter delegates use for the same index.
		/// </summary>
		private readonly IList<SingleBorderType> supportedBorderTypes;

		/// <summary>
		/// Represents method responsible for getting borders.
		/// </summary>
		private readonly External.Func<int, SingleBorder?> dataGetter;

		/// <summary>
		/// Represents method responsible for setting borders.
		/// </summary>
		private readonly Action<External.Func<MultipleBordersData, MultipleBordersData>> dataSetter;

		/// <summary>
		/// Initializes a new instance of the <see cref="MultipleBorders"/> class.
		/// </summary>
		/// <param name="provider">Reference to <see cref="ChildStyle"/> or <see cref="DefaultStyle"/> instance.</param>
		/// <param name="supportedBorderTypes">An indication of which border types are supported by this border.</param>
		/// <param name="dataGetter">Border borderGetter.</param>
		/// <param name="dataSetter">Border borderSetter.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal MultipleBorders(object provider, IList<SingleBorderType> supportedBorderTypes, External.Func<int, SingleBorder?> dataGetter, Action<External.Func<MultipleBordersData, MultipleBordersData>> dataSetter)
		{
			this.provider = provider;
			this.supportedBorderTypes = supportedBorderTypes;
			this.dataGetter = dataGetter;
			this.dataSetter = dataSetter;
		}

		/// <summary>
		/// Iterates through supported border types.
		/// </summary>
		public IEnumerable<SingleBorderType> SupportedBorderTypes
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Yields lazily from the stored list, so callers cannot cast the result back to
				// the list and change it.
				foreach (var borderType in this.supportedBorderTypes)
				{
					yield return borderType;
				}
			}
		}

		/// <summary>
		/// Turns each multiple border types into an enumerable of single border types
		/// If multiple border type itself is a single border type, then it only holds itself. Otherwise, it holds every supported border type by the multiple border type.
		/// </summary>
		/// <param name="borderTypes">An instance of <see cref="MultipleBorderTypes"/> class.</param>
		/// <returns>The single border types.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static IEnumerable<SingleBorderType> ToSingleBorderTypes(MultipleBorderTypes borderTypes)
		{
			// Each flag is tested on its own, so a combined value yields every side it contains,
			// in this fixed order. A value with no known flags yields nothing.
			if(borderTypes.HasFlag(MultipleBorderTypes.Left))
			{
				yield return SingleBorderType.Left;
			}
			if(borderTypes.HasFlag(MultipleBorderTypes.Top))
			{
				yield return SingleBorderType.Top;
			}
			if(borderTypes.HasFlag(MultipleBorderTypes.Right))
			{
				yield return SingleBorderType.Right;
			}
			if(borderTypes.HasFlag(MultipleBorderTypes.Bottom))
			{
				yield return SingleBorderType.Bottom;
			}
			if(borderTypes.HasFlag(MultipleBorderTypes.InsideHorizontal))
			{
				yield return SingleBorderType.InsideHorizontal;
			}
			if(borderTypes.HasFlag(MultipleBorderTypes.InsideVertical))
			{
				yield return SingleBorderType.InsideVertical;
			}
			
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private IEnumerable<int> GetSupportedIndices(MultipleBorderTypes borderTypes)
		{
			// Unsupported sides are skipped here, so a combined value that includes them does not
			// throw.
			foreach(var borderType in ToSingleBorderTypes(borderTypes))
			{
				if( this.SupportsBorderType( borderType ) )
				{
					yield return this.GetIndex(borderType, true);
				}
			}
		}

		/// <summary>
		/// Specifies the grouped border types to create border for, the type of border, a color and width of each border.
		/// </summary>
		/// <param name="borderTypes">The combination of <see cref="MultipleBorderTypes"/> values to set.</param>
		/// <param name="borderStyle">Style of specified border.</param>
		/// <param name="borderColor">Color of specfied border,</param>
		/// <param name="borderWidth">Width of specified border.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void SetBorders(MultipleBorderTypes borderTypes, BorderStyle borderStyle, Color borderColor, double borderWidth)
		{
			SingleBorder border;

			// An automatic colour has alpha 0, and Color.Empty also has alpha 0, so both take the
			// colourless overload.
			if (borderColor.IsAuto)
			{
				border = new SingleBorder(borderStyle, borderWidth);
			}
			else
			{
				border = new SingleBorder(borderStyle, borderColor, borderWidth);
			}

			this.SetBorders(borderTypes, border);
		}
		
		/// <summary>
		/// Applies specified single border to a given subset of multiple borders.
		/// </summary>
		/// <param name="borderTypes">Subset of multiple borders the border will be applied to.</param>
		/// <param name="border">Border which will be applied.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void SetBorders(MultipleBorderTypes borderTypes, SingleBorder border)
		{
			this.dataSetter((multipleBordersData) =>
			{
				// Only an exact match with Outside takes this branch. It writes all four outer
				// sides without checking SupportsBorderType.
				if (borderTypes == MultipleBorderTypes.Outside)
				{
					multipleBordersData = multipleBordersData.WithLeft(border)
						.WithTop(border)
						.WithRight(border)
						.WithBottom(border);
				}
				else
				{
					foreach(var supportedBorderType in ToSingleBorderTypes(borderTypes))
					{
						// The support check comes first, so the non-throwing GetIndex call below
						// never yields -1 here.
						if (this.SupportsBorderType(supportedBorderType))
						{
							int index = GetIndex(supportedBorderType, false);
							multipleBordersData = multipleBordersData.WithBorder(index, border);
						}
					}
				}
				return multipleBordersData;
			});
		}

		/// <summary>
		/// Changes borders from automatic to none.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void SetNullBordersToNone()
		{
			this.dataSetter(
				multipleBordersData =>
					{
						// Only sides that are null become None. Sides that already hold a value,
						// including Automatic, are left as they are.
						if (!multipleBordersData.Left.HasValue)
						{
							multipleBordersData = multipleBordersData.WithLeft(SingleBorder.None);
						}

						if (!multipleBordersData.Right.HasValue)
						{
							multipleBordersData = multipleBordersData.WithRight(SingleBorder.None);
						}

						if (!multipleBordersData.Top.HasValue)
						{
							multipleBordersData = multipleBordersData.WithTop(SingleBorder.None);
						}

						if (!multipleBordersData.Bottom.HasValue)
						{
							multipleBordersData = multipleBordersData.WithBottom(SingleBorder.None);
						}

						if (!multipleBordersData.InnerHorizontal.HasValue)
						{
							multipleBordersData = multipleBordersData.WithInnerHorizontal(SingleBorder.None);
						}

						if (!multipleBordersData.InnerVertical.HasValue)
						{
							multipleBordersData = multipleBordersData.WithInnerVertical(SingleBorder.None);
						}

						return multipleBordersData;
					});
		}

		/// <summary>
		/// Clears a specified group of borders.
		/// </summary>
		/// <param name="borderTypes">A multiple border type.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ClearBorders(MultipleBorderTypes borderTypes)
		{
			this.dataSetter(multipleBordersData =>
			{
				foreach(int index in this.GetSupportedIndices(borderTypes))
				{
					// Clearing writes Automatic rather than null, so the indexer reads the same
					// value either way.
					multipleBordersData = multipleBordersData.WithBorder(index, SingleBorder.Automatic);
				}

				return multipleBordersData;
			});
		}

		/// <summary>
		/// Clears all the borders.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ClearBorders()
		{
			// Lists the six sides one by one. Unsupported ones are skipped by GetSupportedIndices.
			this.ClearBorders(MultipleBorderTypes.Left | MultipleBorderTypes.Top | MultipleBorderTypes.Right | MultipleBorderTypes.Bottom
			                  | MultipleBorderTypes.InsideHorizontal | MultipleBorderTypes.InsideVertical);
		}

		/// <summary>
		/// Gets the border for a specific type.
		/// </summary>
		/// <param name="borderType">The type.</param>
		/// <returns>The border for the specified type.</returns>
		/// <value>The border for the specified type.</value>
		public SingleBorder this[SingleBorderType borderType]
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// A stored null is shown as Automatic. An unsupported side throws
				// NotSupportedException from GetIndex.
				return this.GetBorder(borderType) ?? SingleBorder.Automatic;
			}
		}

		/// <summary>
		/// Gets the border.
		/// </summary>
		/// <param name="borderType">The border type.</param>
		/// <returns>The border.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal SingleBorder? GetBorder(SingleBorderType borderType)
		{
			return this.dataGetter(this.GetIndex(borderType, true));
		}

		/// <summary>
		/// Sets the border.
		/// </summary>
		/// <param name="borderType">Type of the border.</param>
		/// <param name="value">The value.</param>
		/// <exception cref="System.NotSupportedException">When particular border type is not supported by this multiple border group.</exception>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void SetBorder(SingleBorderType borderType, SingleBorder? value)
		{
			// The index is worked out inside the transform, so an unsupported type throws when the
			// setter runs the delegate.
			this.dataSetter(multipleBordersData => multipleBordersData.WithBorder(this.GetIndex(borderType, true), value));
		}

		/// <summary>
		/// Tries to retrieve the border for the specifed border type.
		/// </summary>
		/// <param name="borderType">The border borderType.</param>
		/// <param name="throwOnError">Determines if a NotSupportedException should be thrown if the border type is not supported.</param>
		/// <returns>The index.</returns>
		/// <exception cref="System.NotSupportedException">When particular border type is not supported by this multiple border group.</exception>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int GetIndex(SingleBorderType borderType, bool throwOnError)
		{
			int index = this.supportedBorderTypes.IndexOf(borderType);

			// With throwOnError false, an unsupported type returns -1, and callers must check for
			// it.
			if (index < 0)
			{
				if (throwOnError)
				{
					throw new NotSupportedException($"{borderType} is not supported by this multiple border group.");
				}
			}

			return index;
		}

		/// <summary>
		/// Checks if a passed border type is supported by this instance.
		/// </summary>
		/// <param name="borderType">A border type to check.</param>
		/// <returns>Returns true, if a passed border type is supported by this instance, otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SupportsBorderType(SingleBorderType borderType)
		{
			int index = this.supportedBorderTypes.IndexOf(borderType);
			return index >= 0;
		}

		/// <summary>
		/// Checks if two multiple border types are equal.
		/// </summary>
		/// <param name="obj">Object to check, if it is equal to this one.</param>
		/// <returns>Returns true, if they are equal otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override bool Equals(object obj)
		{
			var other = obj as MultipleBorders;
			return !ReferenceEquals(other, null) && this.supportedBorderTypes.SequenceEqual(other.supportedBorderTypes) && this.supportedBorderTypes.All(borderType => this[borderType].Equals(other[borderType]));
		}

		/// <summary>
		/// Gets hash code for this object.
		/// </summary>
		/// <returns>Hash code for this object.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override int GetHashCode()
		{
			return 0;
		}

		/// <summary>
		/// Checks if two multiple border instances are equal.
		/// </summary>
		/// <param name="first">First value to compare.</param>
		/// <param name="second">Second value to compare.</param>
		/// <returns>Returns true, if they are equal otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator ==(MultipleBorders first, MultipleBorders second)
		{
			return ReferenceEquals(first, second) || (!ReferenceEquals(first, null) && first.Equals(second));
		}

		/// <summary>
		/// Checks if two multiple border instances are not equal.
		/// </summary>
		/// <param name="first">First value to compare.</param>
		/// <param name="second">Second value to compare.</param>
		/// <returns>Returns true, if they are not equal otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator !=(MultipleBorders first, MultipleBorders second)
		{
			return !(first == second);
		}

		/// <summary>
		/// Adds new border to this border collection.
		/// </summary>
		/// <param name="borderTypes">The combination of <see cref="MultipleBorderTypes"/> values to set.</param>
		/// <param name="borderStyle">Style of specified border.</param>
		/// <param name="borderColor">Color of specfied border,</param>
		/// <param name="borderWidth">Width of specified border.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Add(MultipleBorderTypes borderTypes, BorderStyle borderStyle, Color borderColor, double borderWidth)
		{
			// Hidden from the editor. It lets collection-initializer syntax reach SetBorders.
			this.SetBorders(borderTypes, borderStyle, borderColor, borderWidth);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		IEnumerator IEnumerable.GetEnumerator()
        {
			// Yields one border per supported type, in list order, with nulls shown as Automatic.
			foreach (var borderType in this.supportedBorderTypes)
			{
				yield return this[borderType];
			}
        }
	}
}
