namespace Torlavo.mDPEImp
{
    /// <summary>
    /// The details of a recommendation simulation, handed by reference to the recommendation labels
    /// (C_Etiquette_DPE_2020.Afficher_etiquette_reco_energie / _climat).
    /// </summary>
    public class C_DPE_2020_Mode_Simulation_Recommandations
    {
    }
}
