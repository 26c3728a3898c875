using System;
using System.Linq;

using JetBrains.Annotations;

using RalsaLin.Office.Document.Internal;
using RalsaLin.Office.Document.Utilities.Localization;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.Validation;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a collection of <see cref="HeaderFooter"/> objects.
	/// </summary>
	public sealed class HeaderFooterCollection : ElementCollection<HeaderFooter>
	{
		/// <summary>
		/// Gets or sets the <see cref="HeaderFooter"/> value at the specified index.
		/// </summary>
		/// <value>The <see cref="HeaderFooter"/> value at the specified index.</value>
		/// <param name="index">The index.</param>
		/// <exception cref="ArgumentNullException"><paramref name="value"/> is null.</exception>
		/// <exception cref="ArgumentOutOfRangeException"><paramref name="index"/> is not a valid index.</exception>
		/// <exception cref="InvalidOperationException">This collection is read-only.</exception>
		public new HeaderFooter this[int index]
		{
			get => base[index];
			set => base[index] = value;
		}

		/// <summary>
		/// Gets the <see cref="HeaderFooter"/> of the specified type.
		/// </summary>
		/// <value>The <see cref="HeaderFooter"/> of the specified type, or null if there is none.</value>
		/// <param name="type">The header/footer type.</param>
		public HeaderFooter this[HeaderFooterType type]
		{
			get
			{
				// Returns the first match only; if several items share a type, later ones are not
				// reachable through this indexer. With no match it returns null.
				return this.FirstOrDefault(item => item.HeaderFooterType == type);
			}
			internal set
			{
				// Replaces the first item of the same type in place, keeping its position; Add
				// appends only when no such item exists.
				for (var i = 0; i < Count; i++)
				{
					var item = this[i];
					if (item.HeaderFooterType != type)
						continue;

					// Assignment goes through the base indexer, so VerifyItem still runs and the
					// even-page check applies to the replacement too.
					base[i] = value;
					return;
				}
				Add(value);
			}
		}

		protected override void VerifyItem(HeaderFooter item, string paramName, int index, bool isSet)
		{
			base.VerifyItem(item, paramName, index, isSet);
			// Only even-page types are restricted. First-page and odd-page types pass here
			// whatever the section settings.
			if (item.HeaderFooterType == HeaderFooterType.EvenPagesFooter || item.HeaderFooterType == HeaderFooterType.EvenPagesHeader)
			{
				// A collection with no section yet allows even-page items, so the check is
				// deferred until a parent exists and is only applied to later insertions.
				if (Parent == null || Parent.evenAndOddHeaders)
					return;
				throw new ArgumentOutOfRangeException(paramName, "HeaderFooterType '{0}' is not allowed because the associated section has the EvenAndOddHeaders property set to false.".FormatWith(Culture, item.HeaderFooterType));
			}
		}


	}
}
