using System;

namespace Torlavo.Fonction_Communes.CS.Facturation
{
    /// <summary>
    /// Détermine le profil de facturation d'un client (lot 1) à partir de la
    /// date de création du compte. Le JSON retourné par Web Torlavo ne porte
    /// PAS de profil (cf. CompteTorlavoWeb) : il est calculé ici.
    /// </summary>
    public static class ProfilFacturationCalcul
    {
        /// <summary>Date pivot de Liciel² : 07/10/2026 00:00. Au-delà → profil « Client récent ».</summary>
        public static readonly DateTime DatePivot = new DateTime(2026, 10, 7);

        /// <summary>Profil par défaut quand la date de création est introuvable.</summary>
        public const ProfilFacturation ParDefaut = ProfilFacturation.AncienClientSansTorlavoWeb;

        /// <summary>Mappe la date de création du compte → ProfilFacturation. Si la date de
        /// création est absente du JSON, valeur sûre = AncienClientSansTorlavoWeb.</summary>
        public static ProfilFacturation Determiner(CompteTorlavoWeb compte, DateTime maintenant)
        {
            // Only DateCreation is used; maintenant has no effect on the result.
            DateTime? dateSource = compte.DateCreation;
            // A missing creation date falls back to ParDefaut.
            if (!dateSource.HasValue) return ParDefaut;
            // The comparison is strict, so a creation at exactly DatePivot 00:00 already counts as
            // ClientRecent. DatePivot carries no time zone, so a date-time after midnight on that
            // day is recent as well.
            return dateSource.Value < DatePivot ? ProfilFacturation.AncienClientSansTorlavoWeb : ProfilFacturation.ClientRecent;
        }

        /// <summary>Vrai si le profil ne permet pas d'utiliser Liciel².</summary>
        public static bool FacturationBloquee(ProfilFacturation profil)
        {
            // AncienClientAvecTorlavoWeb and ClientRecent are not blocked.
            return profil == ProfilFacturation.AncienClientSansTorlavoWeb || profil == ProfilFacturation.ClientNonIdentifie;
        }

        /// <summary>Profil stocké sous forme d'entier. Valeur inconnue → AncienClientSansTorlavoWeb.</summary>
        public static ProfilFacturation DepuisValeurStockee(int valeur)
        {
            // Stored values run from -1 to 2. Any other integer gives ParDefaut, which is a
            // blocked profile.
            switch (valeur)
            {
                case -1: return ProfilFacturation.ClientNonIdentifie;
                case 0: return ProfilFacturation.AncienClientSansTorlavoWeb;
                case 1: return ProfilFacturation.ClientRecent;
                case 2: return ProfilFacturation.AncienClientAvecTorlavoWeb;
                default: return ParDefaut;
            }
        }
    }
}
