/*
 * Multiply wraps on overflow outside a checked context. Scramble multiplies as unsigned and takes
 * the remainder by 1000000007, so its result always lies between 0 and 1000000006.
 */
namespace RalsaLin.Drawing
{
    internal static class Hash
    {
        private const int RANDOM_CONSTANT = 314159269;
        private const uint RANDOM_PRIME = 1000000007;

        private const int HASH_MULTIPLIER = 101;

        public static int Multiply(int hash) => hash * HASH_MULTIPLIER;

        public static int Scramble(int hash) => (int)(((uint)RANDOM_CONSTANT * (uint)hash) % RANDOM_PRIME);
    }
}
