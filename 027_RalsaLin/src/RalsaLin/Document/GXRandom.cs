namespace RalsaLin.Document
{
    /// <summary>
    /// Every public member is virtual and Sample is protected virtual, so a subclass can replace
    /// the whole sequence or just its source.
    /// </summary>
    class GXRandom
    {
        /// <summary>
        /// These three fields hold the generator state and must stay consistent with each other
        /// between calls.
        /// </summary>
        int inext;
        int inextp;
        int[] ma;
        public GXRandom()
        {
        }

        public GXRandom(int Seed)
        {
        }

        protected virtual double Sample()
        {
            return default;
        }

        public virtual int Next()
        {
            return default;
        }

        public virtual int Next(int maxValue)
        {
            return default;
        }

        /// <summary>
        /// Callers should pass minValue no greater than maxValue.
        /// </summary>
        public virtual int Next(int minValue, int maxValue)
        {
            return default;
        }

        /// <summary>
        /// The caller owns the buffer, which is filled in place.
        /// </summary>
        public virtual void NextBytes(byte[] buffer)
        {
        }

        public virtual double NextDouble()
        {
            return default;
        }
    }
}
