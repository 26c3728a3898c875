using System;

namespace RalsaLin.Document
{
	/// <summary>
	/// Provides data for the <see cref="DocumentModel.FreeLimitReached"/> event.
	/// </summary>
	public sealed class FreeLimitEventArgs : EventArgs
	{
		#region Public members

		/// <summary>
		/// Gets or sets the action to be taken when the free limit of a product is reached.
		/// </summary>
		/// <value>The action to be taken when the free limit of the product is reached.</value>
		public FreeLimitReachedAction FreeLimitReachedAction { get; set; }

		#endregion

		#region Implementation

		private readonly DocumentModel document;

		internal FreeLimitEventArgs(DocumentModel document)
		{
			// The document is required, so Document never returns null.
			if (document == null)
				throw new ArgumentNullException("document");

			this.document = document;
		}

		public DocumentModel Document
		{
			get { return this.document; }
		}

		#endregion
	}
}
