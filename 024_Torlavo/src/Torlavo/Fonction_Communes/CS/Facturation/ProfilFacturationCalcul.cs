/*
 * Holds the fixed pivot date and the fallback value used when working out a ProfilFacturation for
 * an account.
 */
using System;

namespace Torlavo.Fonction_Communes.CS.Facturation
{
    internal static class ProfilFacturationCalcul
    {
        /// <summary>
        /// Fixed at 7 October 2026 and read-only, so every caller compares against the same
        /// instant.
        /// </summary>
        public static readonly DateTime DatePivot = new DateTime(2026, 10, 7);

        /// <summary>
        /// An enum constant, so callers compile this value in directly.
        /// </summary>
        public const ProfilFacturation ParDefaut = ProfilFacturation.AncienClientSansTorlavoWeb;

        public static ProfilFacturation Determiner(CompteTorlavoWeb compte, DateTime maintenant)
        {
            return default(ProfilFacturation);
        }

        public static bool FacturationBloquee(ProfilFacturation profil)
        {
            return true;
        }

        public static ProfilFacturation DepuisValeurStockee(int valeur)
        {
            return default(ProfilFacturation);
        }
    }
}
