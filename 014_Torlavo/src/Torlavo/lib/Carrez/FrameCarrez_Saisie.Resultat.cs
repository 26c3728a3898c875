using System.Windows.Forms;

namespace Torlavo.lib.Carrez
{
    /// <summary>
    /// The length the form hands back, and its two ways out.
    /// </summary>
    internal partial class FrameCarrez_Saisie
    {
        /// <summary>The entered length, in metres, read by the caller once the form is gone.</summary>
        internal double _Restultat_Longeur;

        /// <summary>The length in progress is dropped: the caller gets no length (0).</summary>
        private void Delete_CurrentFrame()
        {
            _Restultat_Longeur = 0d;
        }

        /// <summary>
        /// The form is put away; a dialog returns to its caller through its result (under Mono, a dialog
        /// ended by hiding it leaves its caller's window disabled).
        /// </summary>
        private void Destroy_This_Frame()
        {
            if (Modal)
                DialogResult = DialogResult.OK;
            else
                Hide();
        }
    }
}
