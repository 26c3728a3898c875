/*
 * Extends C_DPE_Donnees_intermediaires_details with three settable references: a raw list of
 * dossier components, a list of dossier subscriptions and a city record. C_Calcul_DPE holds one as
 * detail_Donnees_intermediaires.
 */
using System.Collections.Generic;
using Torlavo.Virtualisation;
namespace Torlavo.mDPE
{
    class C_DPE_Donnees_intermediaires : C_DPE_Donnees_intermediaires_details
    {


        /// <summary>
        /// Starts null, not empty; callers must assign a list before enumerating it.
        /// </summary>
        private List<C_Z_Dossier_DPE_Composants> _TableauBrut;
        public List<C_Z_Dossier_DPE_Composants> TableauBrut
        {
            get { return _TableauBrut; }
            set { _TableauBrut = value; }
        }
        private List<C_Z_Dossier_DPE_Abonnements> _Liste_Abonnements;
        public List<C_Z_Dossier_DPE_Abonnements> Liste_Abonnements
        {
            get { return _Liste_Abonnements; }
            set { _Liste_Abonnements = value; }
        }
        private C_DPE_Villes _V_DPE_Villes;
        public C_DPE_Villes V_DPE_Villes
        {
            get { return _V_DPE_Villes; }
            set { _V_DPE_Villes = value; }
        }
    }
}
