// Used by the text formatter's bidi state.
namespace RalsaLin.Drawing.Text.Unicode.Utils
{
    /// <summary>
    /// A run of an array, seen from its start, without copying.
    /// </summary>
    internal readonly struct Slice<T>
    {
        private readonly T[] array;
        private readonly int start;

        public Slice(T[] array, int start, int length)
        {
            this.array = array;
            this.start = start;
            Length = length;
        }

        public int Length { get; }

        public T this[int index]
        {
            get => array[start + index];
            set => array[start + index] = value;
        }
    }
}
