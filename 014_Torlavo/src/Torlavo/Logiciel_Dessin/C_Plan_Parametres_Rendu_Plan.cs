using System;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Shared static rendering constants. They are mutable, so a change affects every plan in the
    /// process.
    /// </summary>
    internal class C_Plan_Parametres_Rendu_Plan
    {
        /// <summary>
        /// variable partagée qui représente le step qui est utilisé pour affiché des formes rondes
        /// </summary>
        public static Int32 Step_pour_les_formes_arrondies = 10;

        /// <summary>
        /// variable partagée qui représente le coefficient qui modifie l'épaisseur des murs.
        /// </summary>
        public static  Double Coef_pour_ajouter_un_biais_a_l_epaisseur_des_murs = 20;
    }
}
