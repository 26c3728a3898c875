/*
 * Sparse map from a Unicode code point to a value. Each 65536-code-point plane is split into 256
 * rows of 256 entries, and rows and planes are allocated only on the first write. Reading a code
 * point that was never written returns default(T) and allocates nothing.
 */
namespace RalsaLin.Drawing
{
    internal sealed class CharacterMap<T>
    {
        private T[][] basicPlane;
        private T[][][] supplementaryPlanes;

        public T this[int codepoint]
        {
            get
            {
                T[][] plane;
                if (codepoint < 0x00010000)
                    plane = this.basicPlane;
                else
                {
                    if (this.supplementaryPlanes is null)
                        return default;

                    // Supplementary planes 1–16 map to slots 0–15. For example, 0x1F600 goes to
                    // slot 0, row 0xF6, column 0x00. Code points above 0x10FFFF fall outside the
                    // 16 slots.
                    plane = this.supplementaryPlanes[(codepoint >> 16) - 1];
                    codepoint &= 0xFFFF;
                }

                if (plane is not null)
                {
                    T[] row = plane[codepoint >> 8];
                    if (row is not null)
                        return row[codepoint & 0xFF];
                }

                return default;
            }
            set
            {
                T[][] plane;
                if (codepoint < 0x00010000)
                    plane = this.basicPlane ?? (this.basicPlane = new T[0x100][]);
                else
                {
                    if (this.supplementaryPlanes is null)
                        this.supplementaryPlanes = new T[0x10][][];

                    int planeIndex = (codepoint >> 16) - 1;

                    plane = this.supplementaryPlanes[planeIndex] ?? (this.supplementaryPlanes[planeIndex] = new T[0x100][]);
                    codepoint &= 0xFFFF;
                }

                int rowIndex = codepoint >> 8;

                (plane[rowIndex] ?? (plane[rowIndex] = new T[0x100]))[codepoint & 0xFF] = value;
            }
        }
    }
}
