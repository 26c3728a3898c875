/*
 * Exposes one static method that takes a ComboBox by reference and a text. Its body is empty.
 */
using System;
using VIBlend.WinForms.Controls;
using static System.Windows.Forms.VisualStyles.VisualStyleElement.Window;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Correction_Bug_VBnet
    {
        public static void Set_Txt_Combobox_Windows_form(ref System.Windows.Forms.ComboBox _ComboBox, String _text)
        {
        }
    }
}
