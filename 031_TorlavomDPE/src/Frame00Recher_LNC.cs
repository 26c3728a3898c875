/*
 * A form for picking a room from a list. Its designer part builds a grid with one fill-width
 * "Local" column that the user cannot add rows to, plus a "Sélectionner" button, and wires the
 * form load, cell click, cell double-click and button click events to the handlers declared below.
 */
using System;
using System.Windows.Forms;

namespace Torlavo.mDPE
{
    internal partial class Frame00Recher_LNC : Form
    {

        /// <summary>
        /// The controls are built before IS_Plancher is stored, and the value is kept only in
        /// _IS_Plancher.
        /// </summary>
        public Frame00Recher_LNC(bool IS_Plancher)
        {
            InitializeComponent();
            _IS_Plancher = IS_Plancher;
        }
        #region "Declarations"
        private bool _IS_Plancher = false;
        #endregion

        #region "Evenements"
        private void Input_texte_Liste_of_String_in_DTGV_Load(object sender, System.EventArgs e)
        {
        }

        private void DTGV_Modeles_Admin_CellContentClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
        }

        private void DtgvPiecesDescripM1_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void Btn_selectionner_Click(object sender, System.EventArgs e)
        {
        }
        #endregion
    }
}
