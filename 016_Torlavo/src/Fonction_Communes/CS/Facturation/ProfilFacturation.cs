namespace Torlavo.Fonction_Communes.CS.Facturation
{
    /// <summary>
    /// Billing profile of a client account; the stored integer values are those that
    /// ProfilFacturationCalcul.DepuisValeurStockee reads back.
    /// </summary>
    public enum ProfilFacturation
    {
        ClientNonIdentifie = -1,
        AncienClientSansTorlavoWeb = 0,
        ClientRecent = 1,
        AncienClientAvecTorlavoWeb = 2
    }
}
