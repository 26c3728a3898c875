/*
 * Keeps a shared entity table, its entity-length bounds and a reverse lookup in static fields,
 * which the type initializer fills once through InitEntities. It also builds a table of powers of
 * ten at the same time. Every method returns a fixed value ('\0', null or 0) whatever its input,
 * and both Dispose methods do nothing.
 */
using System;

namespace External.Html.Internal
{
    internal sealed class HTMLentities : IDisposable
    {
        private FastHash oEntities;
        public static FastHash oAllEntities;
        private int iMinEntityLen, iMaxEntityLen;
        private static int iAllMinEntityLen, iAllMaxEntityLen;
        public static string[] sEntityReverseLookup;
        internal bool bMiniEntities, bDecodeEntities;
        /// <summary>
        /// Holds the powers of ten from 1 to 1,000,000,000, indexed by exponent; all ten entries
        /// fit in a uint.
        /// </summary>
        private static uint[] iDecMultipliers;
        private bool bDisposed;

        static HTMLentities() { oAllEntities = null; iAllMinEntityLen = 0; iAllMaxEntityLen = 0;
            iDecMultipliers = new uint[] { 1, 1 * 10, 1 * 10 * 10, 1 * 10 * 10 * 10, 1 * 10 * 10 * 10 * 10, 1 * 10 * 10 * 10 * 10 * 10, 1 * 10 * 10 * 10 * 10 * 10 * 10, 1 * 10 * 10 * 10 * 10 * 10 * 10 * 10, 1 * 10 * 10 * 10 * 10 * 10 * 10 * 10 * 10, 1 * 10 * 10 * 10 * 10 * 10 * 10 * 10 * 10 * 10 };
            // InitEntities fills the shared bounds through ref and the reverse lookup through out.
            // It returns null, so the table and lookup end up null and the bounds stay 0.
            oAllEntities = InitEntities(ref iAllMinEntityLen, ref iAllMaxEntityLen, out sEntityReverseLookup); }

        internal HTMLentities() { }

        internal char CheckForEntity(byte[] bHTML, ref int iCurPos, int iDataLength) { return ('\0'); }

        internal static string DecodeEntities(string sData) { return (null); }

        private uint ParseUInt(byte[] bBuf, int iFrom, int iLength) { return (0); }

        private static FastHash InitEntities(ref int iMinEntityLen, ref int iMaxEntityLen, out string[] sEntityReverseLookup) { sEntityReverseLookup = null; return (null); }

        internal string ChangeToEntities(string sLine, int iFrom, bool bChangeDangerousCharsOnly) { return (null); }

        internal void InitMiniEntities() { }

        public void Dispose() { }

        private void Dispose(bool bDisposing) { }
    }
}
