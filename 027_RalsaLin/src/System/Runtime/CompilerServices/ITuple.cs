/*
 * Gives tuple access by index: Length is the element count, and the indexer returns each element
 * as an object.
 */
namespace System.Runtime.CompilerServices {

    internal interface ITuple {
        int Length { get; }
        object this[int index] { get; }
    }
}
