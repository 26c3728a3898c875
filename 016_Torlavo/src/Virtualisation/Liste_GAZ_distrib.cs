/*
 * Builds a shared static list of two gas leak results, keyed by fixed identifier strings, once
 * Creer_Liste_GAZ_distrib is called; both properties share one field.
 */
using System.Collections.Generic;


namespace Torlavo.Virtualisation
{
    public class Liste_GAZ_distrib
    {
        private static List<C_GAZ_distrib> _GAZ_distrib;

        public static List<C_GAZ_distrib> GAZ_distrib { get => _GAZ_distrib; set => _GAZ_distrib = value; }
        public static List<C_GAZ_distrib> GAZ_distrib_SansCreation { get => _GAZ_distrib; set => _GAZ_distrib = value; }

        public Liste_GAZ_distrib()
        {
        }

        public static void Creer_Liste_GAZ_distrib()
        {
            GAZ_distrib = new List<C_GAZ_distrib>();
            // The labels keep trailing spaces, so exact text comparisons must include them.
            GAZ_distrib.Add(new C_GAZ_distrib("1qlfeFemTmcvDP0jFX1I", "Aucune fuite détectée  "));
            GAZ_distrib.Add(new C_GAZ_distrib("CfdzOFXP265vSVN1bUOC", "Fuite détectée "));

        }

    }
}
