namespace RalsaLin.Pdf.Objects
{
	using System;

	/// <summary>
	/// Provides a class of factory classes for implementing IPdfAttachedObject.
	/// </summary>
	internal abstract class PdfAttachedObjectFactory
	{
		/// <summary>
		/// Gets the type of the factory class to created.
		/// </summary>
		/// <value>
		/// The type of the factory class.
		/// </value>
		public abstract Type AttachedObjectType { get; }

		/// <summary>
		/// Creates an instance of the <see cref="IPdfAttachedObject"/> with the specific source.
		/// </summary>
		/// <param name="source">
		/// The <see cref="PdfBasicCollection"/> of the <see cref="IPdfAttachedObject"/>.
		/// </param>
		public abstract IPdfAttachedObject Create(PdfBasicCollection source);
	}
}
