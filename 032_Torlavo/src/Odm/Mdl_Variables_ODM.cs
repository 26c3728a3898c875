/*
 * Holds a shared payment object and a discount amount as static fields, plus an empty launch
 * method.
 */
using Torlavo.Virtualisation;

namespace Torlavo.Odm
{
    static class Mdl_Variables_ODM
    {
        internal static C_Donnees_Facture_Paiements _Paiement_en_cours_de_modification;

        internal static double _montant_remise;

        public static void Lancer_ODM_Frm_Ordre_de_Mission()
        {
        }
    }
}
