/*
 * Walks a control collection recursively and sets its VIBlend input controls to read-only or back.
 * vComboBox and vTextBox get ReadOnly set to ro, while vDateTimePicker, vCheckBox and vButton are
 * disabled instead, with Enabled the opposite of ro.
 */
using Microsoft.VisualBasic;
using VIBlend.WinForms.Controls;

namespace Torlavo.Control_Vblend
{
    internal static class Mdl_ReadOnly_Vblend
    {
        public static void SetReadOnly_Vblend(bool ro, System.Windows.Forms.Control.ControlCollection controls = null)
        {
            // A null collection ends the recursion, so a call with no argument does nothing.
            if (controls == null)
            {
                return;
            }
            else
            {
                foreach (System.Windows.Forms.Control ctrl in controls)
                {
                    // Children are handled before their parent, and every control is descended
                    // into whatever its type.
                    SetReadOnly_Vblend(ro, ctrl.Controls);
                    if ((ctrl is vComboBox))
                    {
                        ((vComboBox)ctrl).ReadOnly = ro;
                    }
                    else if ((ctrl is vTextBox))
                    {
                        ((vTextBox)ctrl).ReadOnly = ro;
                    }
                    else if ((ctrl is vDateTimePicker))
                    {
                        ((vDateTimePicker)ctrl).Enabled = !ro;
                    }
                    else if ((ctrl is vCheckBox))
                    {
                        ((vCheckBox)ctrl).Enabled = !ro;
                    }
                    else if ((ctrl is vButton))
                    {
                        ((vButton)ctrl).Enabled = !ro;
                    }
                }
            }
        }
    }

}
