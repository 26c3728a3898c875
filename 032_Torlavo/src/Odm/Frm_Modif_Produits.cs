namespace Torlavo.Odm
{
    /// <summary>
    /// The dialog that edits one invoice line of the mission order. Its translation
    /// (Mdl_Traduction.Traduction_Frm_Modif_Produits) names it and uses none of its members.
    /// </summary>
    internal class Frm_Modif_Produits : System.Windows.Forms.Form
    {
    }
}
