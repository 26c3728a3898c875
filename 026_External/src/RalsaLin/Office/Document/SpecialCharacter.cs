/*
 * Models an inline element whose content is a SpecialCharacterType and whose character formatting
 * is a CharacterFormatData flyweight. The flyweight provider members expose that data slot and the
 * document's character factory from FormatCache, so formatting can be pooled across elements of
 * one document. Cloning copies the character type, and visitors reach the element through Accept.
 */
using RalsaLin.Office.Document.Properties;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document.StyleExtensions;

namespace RalsaLin.Office.Document
{
	public sealed class SpecialCharacter : Inline,
		IFormatProvider<CharacterFormatData>
	{
		private SpecialCharacterType specialCharType;

		public SpecialCharacterType CharacterType
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return specialCharType; }
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Assigning the current type returns without calling assertValidForWrite.
				if (specialCharType != value)
				{
					assertValidForWrite();

					specialCharType = value;
				}
			}
		}

		#region GenericProvider
		private CharacterFormatData characterFormatData;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return ElementType.SpecialCharacter; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return BaseDocument; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return characterFormatData; }
			[MethodImpl(MethodImplOptions.NoInlining)]
			set { characterFormatData = value; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			// Takes the factory from the owning document's FormatCache, so format data is shared
			// per document.
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return BaseDocument.FormatCache.CharacterFormatDataCache; }
		}

		/// <summary>
		/// Always returns true, applying the function to this element's own format data, which
		/// stays null until something sets the Item slot.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		bool IResolver<CharacterFormatData>.TryResolve<U>(External.Func<CharacterFormatData, U> resolverFunc, out U value)
		{
			value = resolverFunc(characterFormatData);
			return true;
		}

		internal CharacterFormat CharacterFormat
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return GetCharacterFormat(); }
			// Only the given format's CharacterStyle is applied, through SetFormat.
			[MethodImpl(MethodImplOptions.NoInlining)]
			set { SetFormat(value.CharacterStyle); }
		}
		#endregion

		#region Debug

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return string.Format(DebugResource.SpecialCharacter_DebugDisplay, CharacterType); }
		}

		#endregion

		/// <summary>
		/// The new element receives only the character type; this method does not copy the format
		/// data.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			return new SpecialCharacter()
			{
				CharacterType = this.CharacterType
			};
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public SpecialCharacter Clone()
		{
			// Casts the base CloneCore result back to SpecialCharacter.
			return (SpecialCharacter)CloneCore();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void Accept(Visitors.IElementVisitor visitor)
		{
			// Double dispatch: overload resolution on this type selects the visitor's Visit method
			// for SpecialCharacter.
			visitor.Visit(this);
		}
	}
}
