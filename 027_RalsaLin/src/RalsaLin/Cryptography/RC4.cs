/*
 * An RC4 stream cipher. Setting Key runs the key schedule and resets both stream counters. Each
 * Transform call XORs bytes with the next keystream bytes, carrying on from where the previous
 * call stopped. Encryption and decryption are the same XOR, so both sides must process the same
 * bytes in the same order from the same key.
 */
namespace RalsaLin.Cryptography
{
    internal sealed class RC4
    {
        private int x = 0;
        private int y = 0;
        private readonly byte[] state = new byte[256];
        private byte[] key = null;
        public static RC4 Create()
        {
            return new RC4();
        }
        private RC4() { }
        public byte[] Key
        {
            get => key;
            set
            {
                key = value;
                Initialize();
            }
        }
        /// <summary>
        /// The key schedule fills state with 0..255, then swaps each entry with one picked by a
        /// running sum of key bytes, cycling through the key. A null or empty key makes key[index1]
        /// throw.
        /// </summary>
        private void Initialize()
        {
            x = 0;
            y = 0;
            for (int i = 0; i < state.Length; i++)
            {
                state[i] = (byte)i;
            }
            int index1 = 0;
            int index2 = 0;
            for (int i = 0; i < state.Length; i++)
            {
                index2 = (key[index1] + state[i] + index2) & 0xFF;
                byte tmp = state[i];
                state[i] = state[index2];
                state[index2] = tmp;
                index1 = (index1 + 1) % key.Length;
            }
        }
        public void Transform(byte[] src, int srcOffset, byte[] dst, int dstOffset, int count)
        {
            for (int n = 0; n < count; n++)
            {
                x = (x + 1) & 0xFF;
                y = (state[x] + y) & 0xFF;
                byte tmp = state[x];
                state[x] = state[y];
                state[y] = tmp;
                dst[n + dstOffset] = (byte)(src[n + srcOffset] ^ state[(state[x] + state[y]) & 0xFF]);
            }
        }
        public void Transform(byte[] src, int srcOffset, int count)
        {
            Transform(src, srcOffset, src, srcOffset, count);
        }
        public void Transform(byte[] src)
        {
            Transform(src, 0, src, 0, src.Length);
        }
    }
}
