using System;
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Represents factory for creating instances of derived <see cref="PdfObject">PdfObject</see> classes. 
    /// </summary>
    internal abstract class PdfObjectFactory : PdfAttachedObjectFactory
    {
        #region Static Methods

        /// <summary>
        /// Gets an instance of the <see cref="PdfObjectFactory"/> class from specified factory method.
        /// </summary>
        /// <typeparam name="TPdfObject">The type of the <see cref="PdfObject">PdfObject</see> derived class.</typeparam>
        /// <param name="factory">A factory method.</param>
        /// <returns>An instance of the <see cref="PdfObjectFactory"/> class.</returns>
        /// <exception cref="ArgumentNullException"><paramref name="factory"/> is <c>null</c>.</exception>
        public static PdfObjectFactory FromCollection<TPdfObject>(Func<PdfBasicCollection, TPdfObject> factory) where TPdfObject : PdfObject
        {
            // The three builders differ only in the source type the factory accepts; the cast to
            // that type happens when an object is created.
            return new PdfObjectFactoryImpl<PdfBasicCollection, TPdfObject>(factory);
        }

        /// <summary>
        /// Gets an instance of the <see cref="PdfObjectFactory"/> class from specified factory method.
        /// </summary>
        /// <typeparam name="TPdfObject">The type of the <see cref="PdfObject">PdfObject</see> derived class.</typeparam>
        /// <param name="factory">A factory method.</param>
        /// <returns>An instance of the <see cref="PdfObjectFactory"/> class.</returns>
        /// <exception cref="ArgumentNullException"><paramref name="factory"/> is <c>null</c>.</exception>
        public static PdfObjectFactory FromDictionary<TPdfObject>(Func<PdfDictionary, TPdfObject> factory) where TPdfObject : PdfObject
        {
            return new PdfObjectFactoryImpl<PdfDictionary, TPdfObject>(factory);
        }

        /// <summary>
        /// Gets an instance of the <see cref="PdfObjectFactory"/> class from specified factory method.
        /// </summary>
        /// <typeparam name="TPdfObject">The type of the <see cref="PdfObject">PdfObject</see> derived class.</typeparam>
        /// <param name="factory">A factory method.</param>
        /// <returns>An instance of the <see cref="PdfObjectFactory"/> class.</returns>
        /// <exception cref="ArgumentNullException"><paramref name="factory"/> is <c>null</c>.</exception>
        public static PdfObjectFactory FromArray<TPdfObject>(Func<PdfArray, TPdfObject> factory) where TPdfObject : PdfObject
        {
            return new PdfObjectFactoryImpl<PdfArray, TPdfObject>(factory);
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfObjectFactory"/> class.
        /// </summary>
        protected PdfObjectFactory()
        {
        }

        #endregion

        #region Nested Types

        /// <summary>
        /// Pairs a source type with a factory; AttachedObjectType lets the registry tell which
        /// wrapper type it builds.
        /// </summary>
        private sealed class PdfObjectFactoryImpl<TPdfBasicCollection, TPdfObject> : PdfObjectFactory
            where TPdfBasicCollection : PdfBasicCollection
            where TPdfObject : PdfObject, IPdfAttachedObject
        {
            private readonly Func<TPdfBasicCollection, TPdfObject> factory;

            internal PdfObjectFactoryImpl(Func<TPdfBasicCollection, TPdfObject> factory)
            {
                this.factory = factory;
            }

            public override Type AttachedObjectType => typeof(TPdfObject);

            /// <summary>
            /// A source of the wrong kind, for example a dictionary given to an array factory,
            /// makes this cast throw.
            /// </summary>
            public override IPdfAttachedObject Create(PdfBasicCollection source) => this.factory((TPdfBasicCollection)source);
        }

        #endregion
    }
}
