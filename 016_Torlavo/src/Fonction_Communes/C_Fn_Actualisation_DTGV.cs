using System;
using Torlavo.EntityFramework.FuncEntityFramework;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Saves a grid's selected cell and first visible row before a refresh so Remettre_en_selection
    /// can put them back afterwards.
    /// </summary>
    public class C_Fn_Actualisation_DTGV
    {
        public int index_ligne_selectionnee;

        public int index_ligne_vue;

        public int index_colonne_selectionnee;

        public C_Fn_Actualisation_DTGV()
        {
        }

        /// <summary>
        /// Every index is reset to 0 first, so each comparison below only checks that the grid has
        /// any visible column or row. Each step is wrapped separately so one failure, such as a
        /// null CurrentCell, leaves the earlier values in place.
        /// </summary>
        public void Initialiser(ref System.Windows.Forms.DataGridView _DataGridView)
        {
            index_colonne_selectionnee = 0;
            index_ligne_selectionnee = 0;
            index_ligne_vue = 0;

            try
            {
                if (index_colonne_selectionnee > _DataGridView.Columns.GetColumnCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                {
                    index_colonne_selectionnee = 0;
                }
                else
                {
                    index_colonne_selectionnee =
                        _DataGridView.CurrentCell.ColumnIndex;
                }
            }
            catch (Exception ex)
            {
                Debogage.Debug_Message_Box("391201425122", ex);
            }
            try
            {
                if (index_ligne_selectionnee > _DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                {
                    index_ligne_selectionnee = 0;
                }
                else
                {
                    index_ligne_selectionnee =
                        _DataGridView.CurrentCell.RowIndex;
                }
            }
            catch (Exception ex)
            {
                Debogage.Debug_Message_Box("391201425458", ex);
            }
            try
            {
                if (index_ligne_vue > _DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                {
                    index_ligne_vue = 0;
                }
                else
                {
                    var controle_position_vue = _DataGridView.FirstDisplayedScrollingRowIndex;
                    index_ligne_vue = _DataGridView.FirstDisplayedScrollingRowIndex;
                    if (controle_position_vue != index_ligne_vue)
                    {

                        // Both values come from the same property read twice in a row; a
                        // difference is only reported, and the first read is kept.
                        Debogage.Debug_Message_Box("3945P-FB01", "On attendait " + controle_position_vue.ToString() + " et on a " + index_ligne_vue + " maintenant ? comprend paspas ");
                        index_ligne_vue = controle_position_vue;
                    }

                }
            }
            catch (Exception ex)
            {
                Debogage.Debug_Message_Box("391201425541", ex);
            }
        }

        /// <summary>
        /// Shows a list in the grid, one row per item and one column per public property, keeping
        /// the selection and the first row shown (Initialiser, Remettre_en_selection). The widths,
        /// separated by ';', are given to the columns in order; an empty text keeps them. Called
        /// from a worker thread, it hands itself over to the grid's thread.
        /// </summary>
        public void Load_data_fonction(System.Collections.IList _liste, System.Windows.Forms.DataGridView _DataGridView, string _largeurs_colonnes, bool _Mode_manuel)
        {
            if (_DataGridView.InvokeRequired)
            {
                _DataGridView.Invoke(new System.Action(() => Load_data_fonction(_liste, _DataGridView, _largeurs_colonnes, _Mode_manuel)));
                return;
            }
            // A cell style without a font takes the grid's under .NET; Mono paints nothing then.
            if (_DataGridView.DefaultCellStyle.Font == null)
                _DataGridView.DefaultCellStyle.Font = _DataGridView.Font;
            Initialiser(ref _DataGridView);
            _DataGridView.DataSource = null;
            _DataGridView.DataSource = _liste;
            string[] largeurs = (_largeurs_colonnes ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < largeurs.Length && i < _DataGridView.Columns.Count; i++)
            {
                if (int.TryParse(largeurs[i], out int largeur))
                    _DataGridView.Columns[i].Width = largeur;
            }
            Remettre_en_selection(ref _DataGridView, false, true);
        }

        /// <summary>
        /// Restores what Initialiser saved. With no visible rows the selection is cleared;
        /// pas_de_selection_de_ligne clears it on purpose.
        /// </summary>
        public void Remettre_en_selection(ref System.Windows.Forms.DataGridView _DataGridView,
                                                   bool pas_de_selection_de_ligne,
                                                   bool selectionner_au_moins_la_premiere_ligne)
        {

            // gestion de la column selectionnee
            if (_DataGridView.Columns.GetColumnCount(System.Windows.Forms.DataGridViewElementStates.Visible) > 0)
            {

                // gestion de la row selectionnee
                if (_DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) == 0)
                {

                    _DataGridView.ClearSelection();

                }
                else
                {

                    if (pas_de_selection_de_ligne)
                    {
                        _DataGridView.ClearSelection();
                    }
                    else
                    {

                        if (index_colonne_selectionnee > _DataGridView.Columns.GetColumnCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                        {
                            index_colonne_selectionnee = 0;
                        }
                        // On remet en Forcus.
                        _DataGridView.Focus();
                        // On remet la position sur la bonne index_ligne_vue

                        if (index_ligne_vue == _DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                        {
                            // C est la derniere ligne qu'il faut afficher
                            if (index_ligne_vue > _DataGridView.DisplayedRowCount(true) - 1)
                            {
                                // c'est le premier element affiché en haut qu'il faut afficher
                                _DataGridView.FirstDisplayedScrollingRowIndex = index_ligne_vue - _DataGridView.DisplayedRowCount(true) + 1;
                            }
                        }
                        else
                        {
                            if (index_ligne_vue > _DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                            {
                                index_ligne_vue = 0;
                            }
                            _DataGridView.FirstDisplayedScrollingRowIndex = index_ligne_vue;
                        }
                        // On remet la position sur la bonne row

                        if (index_ligne_selectionnee > _DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1)
                        {

                            // c'était sur la derniere ligne qu'on était, mais comme elle ne se représente pas, on prend la nouvelle derniere row existante.
                            if (_DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Displayed) > 0)
                            {

                                // il y a au moins une row visible
                                _DataGridView.Rows[_DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Visible) - 1].Selected = true;

                            }
                            else if (selectionner_au_moins_la_premiere_ligne)
                            {

                                // Il y a aucune index_ligne_vue, bizaare, mais on force la premiere en force, uniquement si elle peut exister.
                                if (_DataGridView.Rows.GetRowCount(System.Windows.Forms.DataGridViewElementStates.Displayed) > 0)
                                {
                                    _DataGridView.Rows[0].Selected = true;
                                }

                            }

                        }
                        else
                        {


                            // Rows are indexed over all rows while the bound check counts only
                            // visible ones, so hidden rows can shift which row is selected.
                            _DataGridView.Rows[index_ligne_selectionnee].Selected = true;

                        }
                        
                    }
                }
            }
        }
    }
}
