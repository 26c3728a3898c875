/*
 * Extends C_Calcul_DPE__variables with public detail fields for one calculation: intermediate
 * data, ventilation, surfaces, C_Detail_PT_Menuiserie entries and two consumption lists. All start
 * null until assigned.
 */
using System.Collections.Generic;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Calcul_DPE : C_Calcul_DPE__variables
    {
        public C_DPE_Donnees_intermediaires detail_Donnees_intermediaires;
        public C_Calcul_ventillation detail_ventillation;
        public C_Calcul_surfaces detail_surfaces;
        public List<C_Detail_PT_Menuiserie> detail_PT_Menuiserie;
        public List<C_Z_DPE_2012_Calcul_Details> detail_consommations_liste;
        public List<C_Z_DPE_2012_Calcul_Details> detail_consommations_liste_ponderee_Appartement;
    }
}
