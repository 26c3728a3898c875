/*
 * Shows exchange zones in a grid and lets the user pick one. On Load the shared Queries object is
 * created if missing, and the grid is filled once, guarded by FormLoaded. It is filled from
 * ReturnListe_ZE when that list holds entries, and otherwise from Queries.GET_ZONE_ECHANGE_ACTIVE.
 * The save button copies the current row's reference, password and label into the shared Config
 * values, calls LoadConfig, handles import mode and closes the form. A changed Active cell flips
 * its text between the two Langue labels and sends the matching query, while _noEvents keeps
 * code-driven cell writes out of that handler.
 */
using Torlavo.Controles;
using Torlavo.Donnees;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using static Torlavo.Fonctions_Communes.Fct_Communes_Variables;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using static Torlavo.Virtualisation.Globale.Variables_locales;
using static Torlavo.Fonction_Communes.C_Modeles;
using Torlavo.Fonctions_Communes;
using Logiciel.C_Base.Defines;
using Logiciel.C_Base.Fonctions;

namespace Torlavo.Virtualisation
{
    public partial class Frm_ChangerZone
    {
        #region Variables
        /// <summary>
        /// Set after the first Load, so a later Load event neither refills the grid nor repeats the
        /// trace.
        /// </summary>
        public bool FormLoaded = false;

        private string _Config_Reference_ZE = "";
        private string _Config_Mot_de_passe_ZE = "";
        private string _Config_Nom_ZE = "";

        /// <summary>
        /// When true, choosing a zone also unloads the connections of _UtilisateurConnexion and
        /// calls ConnectADO with the ODBC name and schema from Constantes.
        /// </summary>
        bool Mode_Import = false;

        /// <summary>
        /// True while code writes to the grid, so OnCellValueChangedDataGridView returns at once
        /// and does not treat those writes as user toggles.
        /// </summary>
        bool _noEvents = false;
        #endregion

        #region Méthodes

        public Frm_ChangerZone(bool _Mode_Import)
        {
            Mode_Import = _Mode_Import;
            InitializeComponent();
            Load += OnLoadFrameChangerZone;
        }

        public void Traduction(C_Langue_Logiciel _Langue)
        {
        }

        private void OnLoadFrameChangerZone(object sender, EventArgs e)
        {
            // Created here only when nothing has set it yet, so MAJ_DTGV_Zone_Echange and the cell
            // handler have an object to call.
            if (Queries is null)
            {
                Queries = new C_LOGICIEL_QUERIES();
            }

            if (FormLoaded == false)
            {
                Trace.Debut(GetType().Name, MethodBase.GetCurrentMethod().Name);

                LoadResources();
                FormLoaded = true;

                Trace.Fin();
            }
        }
        private void LoadResources()
        {
            MAJ_DTGV_Zone_Echange();
        }

        private void MAJ_DTGV_Zone_Echange()
        {
            // Setting cell values raises CellValueChanged, and without this flag every Active cell
            // filled below would reach the toggle handler and send a query.
            _noEvents = true;

            DTGV_Zone_Echange.Rows.Clear();

            List<C_ZECHANGE> LST_ZEchange = new List<C_ZECHANGE>();
            // A preloaded ReturnListe_ZE takes priority: with two entries the grid shows those two
            // and no query runs, and only an empty list falls back to the active-zone query.
            if (ReturnListe_ZE.Count==0)
            {
                LST_ZEchange = Queries.GET_ZONE_ECHANGE_ACTIVE();
            }
            else
            {
                LST_ZEchange = ReturnListe_ZE;
            }

            if (LST_ZEchange.Count > 0)
            {
                foreach (C_ZECHANGE ZEchange in LST_ZEchange)
                {
                    int _RowIndext = DTGV_Zone_Echange.Rows.Add();
                    DataGridViewRow _Row = DTGV_Zone_Echange.Rows[_RowIndext];
                    DataGridViewCell _Cell = _Row.Cells[DTGV_Zone_Echange_Ref_Zone_echange.Name];

                    _Row.Cells[DTGV_Zone_Echange_Labelgroup.Name].Value = ZEchange.ZE_LIB;
                    _Row.Cells[DTGV_Zone_Echange_Ref_Zone_echange.Name].Value = ZEchange.ZE;
                    _Row.Cells[DTGV_Zone_Echange_Mdp.Name].Value = ZEchange.ZE_MDP;

                    // The Active column holds text, not a boolean, and
                    // OnCellValueChangedDataGridView compares it with Langue._LibelleActive to
                    // decide which way to toggle.
                    if (ZEchange.ZE_ACTIVE)
                    {
                        _Row.Cells[DTGV_Zone_Echange_Active.Name].Value = Langue._LibelleActive;
                    }
                    else
                    {
                        _Row.Cells[DTGV_Zone_Echange_Active.Name].Value = Langue._Libelleàactiver;
                    };
                }
            }

            _noEvents = false;
        }

        private void OnClickButton(object sender, EventArgs e)
        {
            // With no current row the click does nothing and the form stays open.
            if (DTGV_Zone_Echange.CurrentRow is object && DTGV_Zone_Echange.CurrentRow.Index > -1)
            {
                _Config_Reference_ZE = DTGV_Zone_Echange.Rows[DTGV_Zone_Echange.CurrentRow.Index].Cells[DTGV_Zone_Echange_Ref_Zone_echange.Name].Value.ToString();
                _Config_Mot_de_passe_ZE = DTGV_Zone_Echange.Rows[DTGV_Zone_Echange.CurrentRow.Index].Cells[DTGV_Zone_Echange_Mdp.Name].Value.ToString();
                _Config_Nom_ZE = DTGV_Zone_Echange.Rows[DTGV_Zone_Echange.CurrentRow.Index].Cells[DTGV_Zone_Echange_Labelgroup.Name].Value.ToString();

                // The shared Config values are assigned before LoadConfig is called and before any
                // import-mode reconnection.
                Config_Reference_ZE = _Config_Reference_ZE;
                Config_Mot_de_passe_ZE = _Config_Mot_de_passe_ZE;
                Config_Nom_ZE = _Config_Nom_ZE;
                LoadConfig();

                if (Mode_Import==true)
                {
                    ManageODBCClient.Current.UnloadConnexions(_UtilisateurConnexion);
                    ConnectADO(Constantes.ODBCName, Constantes.BDSchema);
                }
                Close();
            }
        }

        private void DTGV_Zone_Echange_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            int _RowIndext;
            List<int> _LST_RowIndext;

            if (DTGV_Zone_Echange.CurrentRow is object && DTGV_Zone_Echange.CurrentRow.Index > -1)
            {
                _RowIndext = DTGV_Zone_Echange.CurrentRow.Index;
                switch (DTGV_Zone_Echange.Columns[DTGV_Zone_Echange.CurrentCell.ColumnIndex].Name)
                {
                    case var @case when @case == DTGV_Zone_Echange_Active.Name:
                        {
                            _LST_RowIndext = new List<int> { _RowIndext };
                            break;
                        }

                    default:
                        {
                            break;
                        }
                }
            }
            else
            {
                _LST_RowIndext = new List<int> { };
            }
        }

        private void DTGV_Zone_Echange_CellErrorTextNeeded(object sender, DataGridViewCellErrorTextNeededEventArgs e)
        {

            // The grid asks for error text cell by cell. An Active cell whose value is null or
            // empty gets the message, because Convert.ToString turns null into an empty string;
            // any other value leaves ErrorText unchanged.
            if (e.ColumnIndex == DTGV_Zone_Echange_Active.Index)
            {
                if (string.IsNullOrEmpty(Convert.ToString(DTGV_Zone_Echange.Rows[e.RowIndex].Cells[e.ColumnIndex].Value)))
                {
                    {
                        e.ErrorText = "Le nom de la zone d'échange est requis.";
                    }
                }
            }
        }

        private void OnCellValueChangedDataGridView(object sender, DataGridViewCellEventArgs e)
        {
            if (_noEvents)
            {
                return;
            }

            // Raised before the write below, so that write re-enters this method, sees the flag
            // and returns instead of toggling back.
            _noEvents = true;
            var grd = (DataGridView)sender;
            switch (grd.Columns[e.ColumnIndex].Name)
            {

                case var @case when @case == DTGV_Zone_Echange_Active.Name:
                    {
                        // Example: a cell reading Langue._LibelleActive becomes
                        // Langue._Libelleàactiver and SET_ZONE_ECHANGE_INACTIVE runs. Any other
                        // text becomes Langue._LibelleActive, and UPDATE_ZONE_ECHANGE_ACTIVE runs
                        // with that row's label cell.
                        if (grd.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString() == Langue._LibelleActive)
                        {
                            grd.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = Langue._Libelleàactiver;
                            Queries.SET_ZONE_ECHANGE_INACTIVE();
                        }
                        else
                        {
                            grd.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = Langue._LibelleActive;
                            Queries.UPDATE_ZONE_ECHANGE_ACTIVE(grd.Rows[e.RowIndex].Cells[DTGV_Zone_Echange_Labelgroup.Name].Value.ToString());
                        };
                        break;
                    }
            }
            _noEvents = false;
            Trace.Fin();
        }
        #endregion
    }
}
