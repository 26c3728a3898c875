/*
 * Wraps a two-element PDF array that holds the document identifier strings: slot 0 is the creation
 * ID and slot 1 the modification ID. Create fills both slots with the same string derived from one
 * GUID. The static constructor registers a factory that wraps a PdfArray in this type. The
 * constructor links the array back to its wrapper. The Modification setter guards slot 1, and
 * ToString prints one or two IDs depending on whether the slots match.
 */
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf
{
    [DebuggerDisplay(PdfDebuggerDisplay.ToString)]
    internal sealed class PdfDocumentIdentifier : PdfObject
    {
        /// <summary>
        /// Pdf document's legacy unique identifier.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        /// <summary>
        /// A new identifier therefore starts with equal creation and modification IDs, and stays
        /// that way until Modification is assigned.
        /// </summary>
        internal static PdfDocumentIdentifier Create(Guid creationGuid)
        {
            var array = PdfArray.Create(2);
            var value = creationGuid.ToPdfString();

            array.InsertValue(0, PdfFileTrailer.IDItemInfo, value);
            array.InsertValue(1, PdfFileTrailer.IDItemInfo, value);

            return new PdfDocumentIdentifier(array);
        }

        /// <summary>
        /// Initializer.
        /// </summary>
        static PdfDocumentIdentifier()
        {
            // The factory builds this wrapper around a given PdfArray; the private constructor
            // then sets the array's AttachedObject to that wrapper.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray(array => new PdfDocumentIdentifier(array)));
        }

        /// <summary>
        /// Object constructor.
        /// </summary>
        private PdfDocumentIdentifier(PdfArray array)
        {
            this.array = array;
            // The back-link lets code holding only the array reach this wrapper through
            // AttachedObject.
            this.array.AttachedObject = this;
        }


        #region dependent properties

        internal override PdfBasicCollection Source => array;

        /// <summary>
        /// Index 0 is the creation ID and index 1 the modification ID; reads and writes both use
        /// IDItemInfo as the entry descriptor.
        /// </summary>
        private PdfString this[int index]
        {
            get => array.GetValue<PdfString>(index, PdfFileTrailer.IDItemInfo);
            set => array[index, PdfFileTrailer.IDItemInfo] = value;
        }

        #endregion
        #region public properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfString CreationString => this[0];

        public byte[] CreationBytes => this[0].Value.ToArray(); 

        public Guid Creation => this[0].ToGuid();

        public byte[] ModificationBytes => this[1].Value.ToArray();

        public Guid Modification
        {
            get => this[1].ToGuid();
            set
            {
                // The empty check runs before the comparison with the current creation ID. Either
                // failure throws ArgumentException and leaves slot 1 unchanged.
                if (value == Guid.Empty)
                    throw new ArgumentException("Argument cannot be empty globally unique identifier (GUID).");

                if (value == Creation)
                    throw new ArgumentException("Document's modification ID cannot be equal to its creation ID.");

                this[1] = value.ToPdfString();
            }
        }

        #endregion
        #region public methods

        /// <summary>
        /// Provides string representation of the current object.
        /// </summary>
        /// <returns>
        /// The String representation of the current object.
        /// </returns>
        public override string ToString()
        {
            var c = this[0];
            var m = this[1];
            // When the IDs differ the result is the creation ID, a space, then the modification
            // ID; when they are equal only the creation ID is printed.
            return !m.Equals(c) ? c.ToIdString() + " " + m.ToIdString() : c.ToIdString();
        }

        #endregion
    }
}
