namespace Torlavo.mDPE
{
    /// <summary>
    /// The general values of one calculation that C_Calcul_DPE inherits: the construction year,
    /// the building's surfaces, and the details of the last U lookup of C_Constantes_DPE.
    /// </summary>
    class C_Calcul_DPE__variables
    {
        public string annee;
        public C_Calcul_DPE_InfoGenerales InfoGenerales = new C_Calcul_DPE_InfoGenerales();
        public V_PT_Deperdition detail_PT_Deperdition;
        public double detail_U_plancher_Annee_U_plancher;
        public string detail_U_plancher_Annee_Isolation_plancher;
    }

    /// <summary>
    /// Weighted SHON, SHON given through the volume (0 when not given) and SHOB of the building.
    /// </summary>
    class C_Calcul_DPE_InfoGenerales
    {
        public double shon_surface_ponderee;
        public double shon_surface_ponderee_volume_renseigne;
        public double shob;
    }

    /// <summary>
    /// A thermal bridge of a window's frame in a calculation's details (C_Calcul_DPE lists them).
    /// </summary>
    class C_Detail_PT_Menuiserie
    {
    }
}
