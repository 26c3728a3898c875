// Used by the text formatter's bidi state. A plain form of the Unicode Bidirectional Algorithm
// (UAX #9) for text without explicit embeddings: weak types (W1-W7), neutrals (N1-N2) and implicit
// levels (I1-I2).
using System.Globalization;
using RalsaLin.Drawing.Text.Unicode.Utils;

namespace RalsaLin.Drawing.Text.Unicode
{
    internal enum BidiClass : byte
    {
        L,
        R,
        AL,
        EN,
        AN,
        NSM,
        N,
    }

    /// <summary>
    /// The code points of a paragraph, their bidi classes and the paragraph's level.
    /// </summary>
    internal sealed class BidiData
    {
        private BidiClass[] classes = new BidiClass[0];

        public sbyte ParagraphEmbeddingLevel { get; private set; }

        public int Length { get; private set; }

        /// <summary>Whether any code point is right-to-left or an Arabic number.</summary>
        public bool IsBidirectional { get; private set; }

        internal BidiClass[] Classes => classes;

        public void Init(Slice<int> codePoints, sbyte paragraphEmbeddingLevel)
        {
            ParagraphEmbeddingLevel = paragraphEmbeddingLevel;
            Length = codePoints.Length;
            if (classes.Length < Length)
                classes = new BidiClass[Length];
            IsBidirectional = false;
            for (int i = 0; i < Length; i++)
            {
                BidiClass bidiClass = GetBidiClass(codePoints[i]);
                classes[i] = bidiClass;
                if (bidiClass == BidiClass.R || bidiClass == BidiClass.AL || bidiClass == BidiClass.AN)
                    IsBidirectional = true;
            }
        }

        internal static BidiClass GetBidiClass(int codePoint)
        {
            if (codePoint >= '0' && codePoint <= '9' || codePoint >= 0x06F0 && codePoint <= 0x06F9 || codePoint >= 0xFF10 && codePoint <= 0xFF19)
                return BidiClass.EN;
            if (codePoint >= 0x0600 && codePoint <= 0x0605 || codePoint >= 0x0660 && codePoint <= 0x066C || codePoint == 0x06DD)
                return BidiClass.AN;
            if (codePoint >= 0x0590 && codePoint <= 0x05FF || codePoint >= 0x07C0 && codePoint <= 0x085F || codePoint >= 0xFB1D && codePoint <= 0xFB4F
                || codePoint >= 0x10800 && codePoint <= 0x10FFF || codePoint >= 0x1E800 && codePoint <= 0x1EFFF)
                return IsMark(codePoint) ? BidiClass.NSM : BidiClass.R;
            if (codePoint >= 0x0600 && codePoint <= 0x07BF || codePoint >= 0x0860 && codePoint <= 0x08FF || codePoint >= 0xFB50 && codePoint <= 0xFDFF
                || codePoint >= 0xFE70 && codePoint <= 0xFEFF)
                return IsMark(codePoint) ? BidiClass.NSM : BidiClass.AL;
            if (codePoint < 0 || codePoint > 0x10FFFF || codePoint >= 0xD800 && codePoint <= 0xDFFF)
                return BidiClass.N;
            switch (CharUnicodeInfo.GetUnicodeCategory(char.ConvertFromUtf32(codePoint), 0))
            {
                case UnicodeCategory.UppercaseLetter:
                case UnicodeCategory.LowercaseLetter:
                case UnicodeCategory.TitlecaseLetter:
                case UnicodeCategory.ModifierLetter:
                case UnicodeCategory.OtherLetter:
                case UnicodeCategory.SpacingCombiningMark:
                case UnicodeCategory.LetterNumber:
                    return BidiClass.L;
                case UnicodeCategory.NonSpacingMark:
                case UnicodeCategory.EnclosingMark:
                    return BidiClass.NSM;
                default:
                    return BidiClass.N;
            }
        }

        private static bool IsMark(int codePoint)
        {
            var category = CharUnicodeInfo.GetUnicodeCategory(char.ConvertFromUtf32(codePoint), 0);
            return category == UnicodeCategory.NonSpacingMark || category == UnicodeCategory.EnclosingMark;
        }
    }

    /// <summary>
    /// Resolves the embedding level of each code point of a paragraph.
    /// </summary>
    internal sealed class BidirectionalAlgorithm
    {
        private BidiClass[] types = new BidiClass[0];
        private sbyte[] levels = new sbyte[0];
        private int length;

        public Slice<sbyte> ResolvedLevels => new Slice<sbyte>(levels, 0, length);

        public void Process(BidiData data)
        {
            length = data.Length;
            if (types.Length < length)
            {
                types = new BidiClass[length];
                levels = new sbyte[length];
            }
            System.Array.Copy(data.Classes, types, length);
            sbyte paragraphLevel = data.ParagraphEmbeddingLevel;
            BidiClass sos = (paragraphLevel & 1) == 0 ? BidiClass.L : BidiClass.R;

            // W1: a mark takes the type of what it follows.
            for (int i = 0; i < length; i++)
                if (types[i] == BidiClass.NSM)
                    types[i] = i == 0 ? sos : types[i - 1];

            // W2, W3, W7: numbers after Arabic letters are Arabic numbers, Arabic letters are
            // right-to-left, and numbers after left-to-right text are left-to-right.
            BidiClass lastStrong = sos;
            for (int i = 0; i < length; i++)
            {
                switch (types[i])
                {
                    case BidiClass.L:
                    case BidiClass.R:
                        lastStrong = types[i];
                        break;
                    case BidiClass.AL:
                        lastStrong = BidiClass.AL;
                        types[i] = BidiClass.R;
                        break;
                    case BidiClass.EN:
                        if (lastStrong == BidiClass.AL)
                            types[i] = BidiClass.AN;
                        else if (lastStrong == BidiClass.L)
                            types[i] = BidiClass.L;
                        break;
                }
            }

            // N1, N2: neutrals between two of the same direction take it, others the paragraph's.
            for (int i = 0; i < length; i++)
            {
                if (types[i] != BidiClass.N)
                    continue;
                int end = i;
                while (end < length && types[end] == BidiClass.N)
                    end++;
                BidiClass before = i == 0 ? sos : Direction(types[i - 1]);
                BidiClass after = end == length ? sos : Direction(types[end]);
                BidiClass resolved = before == after ? before : sos;
                for (int j = i; j < end; j++)
                    types[j] = resolved;
                i = end - 1;
            }

            // I1, I2: implicit levels.
            for (int i = 0; i < length; i++)
            {
                BidiClass type = types[i];
                if ((paragraphLevel & 1) == 0)
                    levels[i] = (sbyte)(type == BidiClass.R ? paragraphLevel + 1 : type == BidiClass.AN || type == BidiClass.EN ? paragraphLevel + 2 : paragraphLevel);
                else
                    levels[i] = (sbyte)(type == BidiClass.L || type == BidiClass.AN || type == BidiClass.EN ? paragraphLevel + 1 : paragraphLevel);
            }
        }

        /// <summary>Numbers count as right-to-left next to neutrals (N1).</summary>
        private static BidiClass Direction(BidiClass type) => type == BidiClass.L ? BidiClass.L : BidiClass.R;
    }
}
