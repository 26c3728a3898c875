/*
 * Base for flyweight format records where T is the concrete subclass, so Item, TryResolve and
 * Clone return the typed instance. Each record belongs to a DocumentModel. Setting Document also
 * passes it to RevisionFormatData when there is one, and Factory returns the document's cache only
 * while Document is set. ListFormatData is the list variant, holding a level number and a list
 * style instance, and its property setters call ExceptionIfFrozen before assigning.
 */
#region using

using System;
using System.Diagnostics;
using RalsaLin.Document.Utilities.Flyweight;

#endregion

namespace RalsaLin.Document.StyleImplementation
{
	#region FormatData<T>
	abstract class FormatData<T> : Flyweight<T>, IFormatProvider<T>, IResolver<T>, IFlyweightProvider<T> where T : FormatData<T>
	{
		#region Fields
		DocumentModel document;
		#endregion

		#region Properties
		protected abstract Style StyleCore { get; set; }
		protected abstract FlyweightFactory<T> FactoryCore { get; }

		public DocumentModel Document { get { return document; } set { document = value; if (RevisionFormatData != null) RevisionFormatData.Document = value; } }
		public abstract T RevisionFormatData { get; }
		#endregion

		#region IResolver<T> Members
		public bool TryResolve<U>(Func<T, U> resolverFunc, out U value)
		{
			if (resolverFunc == null)
				throw new ArgumentNullException("resolverFunc");

			// Stores the resolver's result in value and returns whether it is non-null. For a
			// non-nullable value type U the result is always true.
			return (value = resolverFunc((T)this)) != null;
		}
		#endregion

		#region IModelObjectProvider<T> Members
		/// <summary>
		/// The setter always throws, because the record is its own item.
		/// </summary>
		public T Item { get { return (T)this; } set { throw new InvalidOperationException(Messages.CannotSetFormatData(this.GetType().Name)); } }
		#endregion

		#region IThemeableProvider Members
		public Style Style { get { return StyleCore; } set { StyleCore = value; } }
		#endregion

		#region IFlyweightProvider<T> Members
		public FlyweightFactory<T> Factory { get { return Document != null ? FactoryCore : null; } }
		#endregion

		#region Methods
		protected FormatData()
		{
		}

		public T Clone(DocumentModel newDocument)
		{
			T result = Clone();
			// Clone keeps the source's Document, so the new one is assigned afterwards, which also
			// rebinds RevisionFormatData.
			result.Document = newDocument;
			return result;
		}
		#endregion
	}
	#endregion

	#region ListFormatData
	sealed class ListFormatData : FormatData<ListFormatData>, IListFormatProvider
	{
		#region Fields
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly ListFormatData Empty = FlyweightUtilities.CreateEmpty<ListFormatData>();
		#endregion

		#region Instance members
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int? ilvl;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ListStyleInstance num;

		#region Properties
		public int? Ilvl { get { return ilvl; } set { ExceptionIfFrozen(); ilvl = value; } }
		public ListStyleInstance Num { get { return num; } set { ExceptionIfFrozen(); num = value; } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override Style StyleCore { get { return num != null ? num.style : null; } set { Num = value != null ? new ListStyleInstance((ListStyle)value) : null; } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override FlyweightFactory<ListFormatData> FactoryCore { get { return Document.FormatCache.ListFormatDataCache; } }
		public override ListFormatData RevisionFormatData { get { return null; } }
		#endregion

		#region Methods
		internal bool StructurallyEquals(ListFormatData other)
		{
			// Unlike Equals, which needs the same ListStyleInstance reference, this also accepts
			// two distinct instances that match by their own StructurallyEquals.
			return other != null && ilvl == other.ilvl && (num == other.num || num != null && num.StructurallyEquals(other.num));
		}

		public override bool Equals(ListFormatData other)
		{
			return other != null && ilvl == other.ilvl && num == other.num;
		}

		public override int GetHashCode()
		{
			return HashCode.Combine(ilvl.GetHashCode(), num != null ? num.GetHashCode() : 0);
		}

		public override ListFormatData Clone()
		{
			ListFormatData result = new ListFormatData();
			// Fields are written directly on the new record, which skips the frozen checks in the
			// property setters.
			result.ilvl = this.ilvl;
			result.num = this.num;
			result.Document = this.Document;
			return result;
		}
		#endregion

		#region IListFormatProvider Members
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IListFormatProvider.ListLevelNumber { get { return Ilvl.GetValueOrDefault(); } set { Ilvl = value; } }
		#endregion
		#endregion
	}
	#endregion
}
