using System;

namespace Torlavo.Fonction_Communes
{
    /// <summary>Small calculations of the forms.</summary>
    public static class C_Code_Calcul
    {
        /// <summary>
        /// The value made positive and brought back under the maximum, so an index that steps on
        /// goes round: 4 with a maximum of 4 gives 0.
        /// </summary>
        public static int EnAbsAvecValMax_Valeur_en_abs_et_valeur_max(int valeur, int valeur_max)
        {
            return valeur_max <= 0 ? 0 : Math.Abs(valeur) % valeur_max;
        }
    }
}
