using System;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Used by C_Z_DPE_2020_Zones_homogenes.Calcul_Becs_*: the hot-water need of a dwelling (kWh a
    /// year) by the 3CL method: 56 litres a day for each adult-equivalent, heated from the month's
    /// cold-water temperature Tefs to the temperature given, over the month's days nj (1.163 Wh per
    /// litre and degree). The adult-equivalents come from the
    /// surface, for a house or for a flat. The consumption cef is not used: the need does not depend
    /// on it.
    /// </summary>
    public static class Convert_Model_Energie_IC3CL
    {
        public static double IC3CL_BECS_CEP(C_DPE_Habitation_Valeur type_batiment, double[] nj, double cef, double[] Tefs, double temperature_ecs, double surface)
        {
            bool maison = type_batiment == C_DPE_Habitation_Valeur.Maison_Individuelle;
            double seuil = maison ? 30 : 10, plein = maison ? 70 : 50;
            double nmax = surface < seuil ? 1 : surface < plein ? 1.75 - 0.01875 * (plein - surface) : (maison ? 0.025 : 0.035) * surface;
            double nadeq = nmax < 1.75 ? nmax : 1.75 + 0.3 * (nmax - 1.75);
            double besoin = 0;
            for (int mois = 0; mois < Math.Min(nj.Length, Tefs.Length); mois++)
                besoin += 1.163 * nadeq * 56 * (temperature_ecs - Tefs[mois]) * nj[mois] / 1000;
            return besoin;
        }
    }
}
