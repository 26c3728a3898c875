/*
 * Wraps a single text value, champs, whose getter turns a stored null into an empty string.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_Assainissement_PtCtrlObs
    {
        string _champs;
        public C_Assainissement_PtCtrlObs() { }
        /// <summary>
        /// Stores the argument as given, including null.
        /// </summary>
        public C_Assainissement_PtCtrlObs(string __champs)
        {
            champs = __champs;
        }
        public string champs
        {
            get => _champs ?? String.Empty;
            set => _champs = value;
        }
    }
#pragma warning restore CS0169, CS0414
}
