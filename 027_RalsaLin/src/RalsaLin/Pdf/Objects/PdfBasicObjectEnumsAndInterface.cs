/*
 * Holds the basic object model: a contract for an attached object's source, file objects and
 * stream data, the nine basic object kinds, and three read-only levels.
 */
namespace RalsaLin.Pdf.Objects {
    internal interface IPdfAttachedObject {

        PdfBasicCollection Source { get; }
        bool IsRoot { get; }
        IO.PdfFileObjectCollection FileObjects { get; }
        bool IsStreamDataChanged { get; }
        void SaveStreamData(System.IO.Stream stream);
        void InvalidateStreamData();
    }

    internal enum PdfBasicObjectType {
        Null,
        Boolean,
        Number,
        Name,
        String,
        Array,
        Dictionary,
        Stream,
        IndirectObject
    }

    internal enum PdfReadOnlyLevel {
        None,
        Shallow,
        Deep
    }
}
