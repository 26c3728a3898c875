/*
 * Wraps an ordered list of supported border sides around two delegates: one reads a side's border
 * by its position, and one replaces the owner's MultipleBordersData through a transform function.
 * Reads go from side to position to dataGetter. Writes expand a flag combination into single
 * sides, then into positions, and pass a transform to dataSetter. Equality and hashing rest only
 * on the provider reference, so two wrappers over the same provider compare equal.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using RalsaLin.Document.StyleImplementation;
using System.Collections;
using External.Fixed.Structure;

namespace RalsaLin.Document {
	public class MultipleBorders : IEnumerable {
		// Fields
		internal readonly object provider;
		/// <summary>
		/// Order matters: a side's position in this list is the index used with dataGetter and
		/// MultipleBordersData.
		/// </summary>
		private readonly IList<SingleBorderType> supportedBorderTypes;
		private readonly Func<int, SingleBorder?> dataGetter;
		private readonly Action<Func<MultipleBordersData, MultipleBordersData>> dataSetter;

		// Constructors
		internal MultipleBorders(
			object provider,
			IList<SingleBorderType> supportedBorderTypes,
			Func<int, SingleBorder?> dataGetter,
			Action<Func<MultipleBordersData, MultipleBordersData>> dataSetter
		) {
			this.provider = provider;
			this.supportedBorderTypes = supportedBorderTypes;
			this.dataGetter = dataGetter;
			this.dataSetter = dataSetter;
		}

		// Properties
		public IEnumerable<SingleBorderType> SupportedBorderTypes {
			// The sides are handed out through an iterator, so callers never get the list itself.
			get {
				foreach (SingleBorderType borderType in supportedBorderTypes) {
					yield return borderType;
				}
			}
		}

		// Methods
		public static IEnumerable<SingleBorderType> ToSingleBorderTypes(MultipleBorderTypes borderTypes) {
			// Each flag is tested separately, so a combination yields several sides in a fixed
			// order; e.g. Bottom | Left yields Left, then Bottom. A value with none of these flags
			// yields nothing.
			if ((borderTypes & MultipleBorderTypes.Left) != 0) {
				yield return SingleBorderType.Left;
			}

			if ((borderTypes & MultipleBorderTypes.Top) != 0) {
				yield return SingleBorderType.Top;
			}

			if ((borderTypes & MultipleBorderTypes.Right) != 0) {
				yield return SingleBorderType.Right;
			}

			if ((borderTypes & MultipleBorderTypes.Bottom) != 0) {
				yield return SingleBorderType.Bottom;
			}

			if ((borderTypes & MultipleBorderTypes.InsideHorizontal) != 0) {
				yield return SingleBorderType.InsideHorizontal;
			}

			if ((borderTypes & MultipleBorderTypes.InsideVertical) != 0) {
				yield return SingleBorderType.InsideVertical;
			}

			if ((borderTypes & MultipleBorderTypes.DiagonalDown) != 0) {
				yield return SingleBorderType.DiagonalDown;
			}

			if ((borderTypes & MultipleBorderTypes.DiagonalUp) != 0) {
				yield return SingleBorderType.DiagonalUp;
			}
		}

		private IEnumerable<int> GetSupportedIndices(MultipleBorderTypes borderTypes) {
			// All takes every supported position directly, so sides this instance lacks are
			// skipped. Any other value maps each flag through GetIndex with throwing on, so naming
			// an unsupported side throws.
			if (borderTypes == MultipleBorderTypes.All) {
				for (Int32 i = 0; i < supportedBorderTypes.Count; ++i) {
					yield return i;
				}
			} else {
				foreach (SingleBorderType singleBorderType in ToSingleBorderTypes(borderTypes)) {
					yield return GetIndex(singleBorderType, true);
				}
			}
		}

		public void SetBorders(
			MultipleBorderTypes borderTypes,
			BorderStyle borderStyle,
			Color borderColor,
			double borderWidth
		) {
			SetBorders(borderTypes, new SingleBorder(borderStyle, borderColor, borderWidth));
		}

		// Sets the borders of the specified type to the specified SingleBorder.
		internal void SetBorders(MultipleBorderTypes borderTypes, SingleBorder border) {
			// GetSupportedIndices is lazy, so positions are computed, and an unsupported side
			// throws, only when dataSetter runs the transform.
			dataSetter(x => x.SetBorders(GetSupportedIndices(borderTypes), border));
		}

		internal void SetNullBordersToNone() {
			dataSetter(x => x.SetNullBordersToNone());
		}

		public void ClearBorders(MultipleBorderTypes borderTypes) {
			// Null marks the sides as unset, which the indexer reports as SingleBorder.None.
			dataSetter(x => x.SetBorders(GetSupportedIndices(borderTypes), null));
		}

		public void ClearBorders() {
			ClearBorders(MultipleBorderTypes.All);
		}

		public SingleBorder this[SingleBorderType borderType] {
			get {
				// Unsupported and unset sides both read as SingleBorder.None, so this getter does
				// not throw.
				SingleBorder? val = GetBorder(borderType);
				return (val == null) ? SingleBorder.None : val.Value;
			}
		}

		internal SingleBorder? GetBorder(SingleBorderType borderType) {
			Int32 index = GetIndex(borderType, false);
			// Lookup does not throw: an unsupported side gives -1 and so returns null without
			// calling dataGetter.
			return (index < 0) ? null : dataGetter(index);
		}

		internal void SetBorder(SingleBorderType borderType, SingleBorder? value) {
			dataSetter(x => x.SetBorder(GetIndex(borderType, true), value));
		}

		internal Int32 GetIndex(SingleBorderType borderType, bool throwOnError) {
			Int32 index = supportedBorderTypes.IndexOf(borderType);
			if (index >= 0) {
				return index;
			}

			return throwOnError ? throw new InvalidOperationException(Messages.BorderTypeNotSupported(borderType)) : -1;
		}

		internal bool SupportsBorderType(SingleBorderType borderType) {
			return supportedBorderTypes.Contains(borderType);
		}

		public override bool Equals(object obj) {
			return this == (obj as MultipleBorders);
		}

		public override int GetHashCode() {
			return provider.GetHashCode();
		}

		public static bool operator ==(MultipleBorders first, MultipleBorders second) {
			// The object casts force reference comparison, so this line does not call the operator
			// again. Two nulls are equal, and one null is not.
			return first == (object) second || first != (object) null && second != (object) null && first.provider == second.provider;
		}

		public static bool operator !=(MultipleBorders first, MultipleBorders second) {
			return !(first == second);
		}

		// Don't display this member
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Add(
			MultipleBorderTypes borderTypes,
			BorderStyle borderStyle,
			Color borderColor,
			double borderWidth
		) {
			// Because the class is IEnumerable and has a public Add, collection initializer
			// entries such as { types, style, color, width } become SetBorders calls.
			SetBorders(borderTypes, borderStyle, borderColor, borderWidth);
		}

		IEnumerator IEnumerable.GetEnumerator() {
			foreach (SingleBorderType item in SupportedBorderTypes) {
				// Yields one SingleBorder for each supported side, in list order, with unset sides
				// as None.
				yield return this[item];
			}
		}
	}
}
