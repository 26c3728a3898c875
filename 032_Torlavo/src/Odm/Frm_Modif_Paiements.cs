namespace Torlavo.Odm
{
    /// <summary>
    /// The dialog that edits one payment of the mission order. Its translation
    /// (Mdl_Traduction.Traduction_Frm_Modif_Paiements) names it and uses none of its members.
    /// </summary>
    internal class Frm_Modif_Paiements : System.Windows.Forms.Form
    {
    }
}
