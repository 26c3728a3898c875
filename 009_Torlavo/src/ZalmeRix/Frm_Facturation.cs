namespace ZalmeRix
{
    /// <summary>
    /// The invoicing window and its wait control, whose translation routines Mdl_Traduction names;
    /// nothing of this program opens them.
    /// </summary>
    internal class Frm_Facturation : System.Windows.Forms.Form
    {
    }

    internal class Ctrl_Wait_frm_Facturation : System.Windows.Forms.UserControl
    {
    }
}
