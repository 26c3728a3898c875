/*
 * Wraps a typed constructor delegate as an attached-object factory. The factory reports which type
 * it produces, and when asked to create an object it casts the generic PDF collection to the
 * dictionary, array or collection type the delegate expects.
 */
using RalsaLin.Pdf.Objects;
using System;

namespace RalsaLin.Pdf
{
    internal abstract class PdfObjectFactory : PdfAttachedObjectFactory
    {
        public static PdfObjectFactory FromDictionary<TPdfObject>(Func<PdfDictionary, TPdfObject> factory)
            where TPdfObject : PdfObject
            => new PdfObjectFactoryImpl<PdfDictionary, TPdfObject>(factory);

        public static PdfObjectFactory FromArray<TPdfObject>(Func<PdfArray, TPdfObject> factory)
             where TPdfObject : PdfObject
            => new PdfObjectFactoryImpl<PdfArray, TPdfObject>(factory);

        public static PdfObjectFactory FromCollection<TPdfObject>(Func<PdfBasicCollection, TPdfObject> factory)
            where TPdfObject : PdfObject
            => new PdfObjectFactoryImpl<PdfBasicCollection, TPdfObject>(factory);

        /// <summary>
        /// The type parameters fix the source kind the delegate accepts and the attached type the
        /// factory reports.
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
            /// Passing a source of the wrong kind, for example an array to a dictionary factory,
            /// throws InvalidCastException here.
            /// </summary>
            public override IPdfAttachedObject Create(PdfBasicCollection source) => this.factory((TPdfBasicCollection)source);
        }
    }
}
