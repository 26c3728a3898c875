/*
 * Base for shared formatting records that belong to one document. A record is tied to a document
 * once through Document, resolves a value by handing itself to a resolver function, and is copied
 * for another document through Clone(DocumentModel).
 */
using System;
using External;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
	internal abstract class FormatData<T> : Flyweight<T>, IFormatProvider<T>, IResolver<T>, IFlyweightProvider<T> where T : FormatData<T>
	{
		private DocumentModel document;

		protected abstract Style StyleCore { get; set; }
		protected abstract FlyweightFactory<T> FactoryCore { get; }

		#region IFormatProvider Members

		public DocumentModel Document
		{
			get { return document; }
			set
			{
				// Assigning the current value again does nothing; any other assignment after the
				// first, null included, throws, so a record cannot move between documents.
				if (document != value)
				{
					if (document != null)
					{
						throw new InvalidOperationException("Cannot set document");
					}

					document = value;

					// On the first assignment every element of the document gets its Document set
					// to the same model; each must be an IFormatProvider for the cast to succeed.
					foreach (var e in document.Elements)
					{
						System.Diagnostics.Debug.Assert(e is IFormatProvider);
						((IFormatProvider)e).Document = document;
					}
				}
			}
		}

		#endregion

		#region IResolver Members


		public bool TryResolve<U>(External.Func<T, U> resolverFunc, out U value)
		{
			return resolverFunc.TryInvoke((T)this, out value);
		}
		#endregion



		public T Item
		{
			get
			{
				return (T)this;
			}
			set
			{
				// Blocks the writing to the instance.
				throw new InvalidOperationException("Cannot able to write the flyweight instance");
			}
		}

		public Style Style
		{
			get { return StyleCore; }
			set { StyleCore = value; }
		}
		public FlyweightFactory<T> Factory
		{
			get { return FactoryCore; }
		}

		public T Clone(DocumentModel newDocument)
		{
			var clone = (T)Clone();
			// The copy gets its document through the setter, so the one-time rule applies to the
			// clone as well.
			clone.Document = newDocument;

			return clone;
		}
	}
}
