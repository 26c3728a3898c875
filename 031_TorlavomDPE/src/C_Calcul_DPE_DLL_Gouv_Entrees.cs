using System;
using System.Collections.Generic;
using System.Reflection;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    /// <summary>
    /// What C_Calcul_DPE_DLL_Gouv reads to add the installations: how many heating and hot-water
    /// installations the building has.
    /// </summary>
    static class C3rd_pot_trackbar
    {
        internal static int _w_nbInstallationsGroupeCompComplementChauffageGouv;
        internal static int _w_nbInstallationsGroupeCompECSGouv;
    }

    /// <summary>
    /// The building's components: the keys of its heating and hot-water installations, and the
    /// component records that moteurRechercher_Z_Dossier_DPE_Composants looks them up in.
    /// </summary>
    static class R3rd_ComposantsConsti
    {
        internal static List<string> Liste_Clef_DPE_Chauffage_Complementaire_Groupe_Installations = new List<string>();
        internal static List<string> Liste_Clef_DPE_ECS_Installations = new List<string>();
        internal static List<C_Z_Dossier_DPE_Composants> Composants = new List<C_Z_Dossier_DPE_Composants>();

        /// <summary>
        /// Fills the record with the component whose column (e.g. "clef") holds the value; the
        /// record stays as it is when none does.
        /// </summary>
        internal static void moteurRechercher_Z_Dossier_DPE_Composants(this C_Z_Dossier_DPE_Composants enregistrement, string valeur, string colonne)
        {
            PropertyInfo cle = typeof(C_Z_Dossier_DPE_Composants).GetProperty(colonne, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            C_Z_Dossier_DPE_Composants trouve = Composants.Find(c => Convert.ToString(cle.GetValue(c)) == valeur);
            if (trouve == null) return;
            foreach (PropertyInfo p in typeof(C_Z_Dossier_DPE_Composants).GetProperties())
                if (p.CanWrite) p.SetValue(enregistrement, p.GetValue(trouve));
        }
    }

    /// <summary>
    /// The product mode that FrameDPE asks about: DPE+ and DPE+ on the modified 3CL method.
    /// </summary>
    static class Maintenance_frmDPE_produit
    {
        internal static bool DPE_plus;
        internal static bool DPE_plus_3CLModifiee;
    }
}
