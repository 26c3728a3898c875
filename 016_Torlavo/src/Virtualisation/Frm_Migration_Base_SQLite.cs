/*
 * Keeps a database path given at construction. Through Traduction, it stores a language object and
 * shows that object's lbl_traduction1 text in Label1.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public partial class Frm_Migration_Base_SQLite : global::System.Windows.Forms.Form
    {
        private string m_chemin_database;
        private Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel __Langue;

        public Frm_Migration_Base_SQLite(string _chemin_database)
        {
            m_chemin_database = _chemin_database;
            InitializeComponent();
        }

        /// <summary>
        /// The language object is kept in __Langue as well as applied, so it stays available to the
        /// form afterwards.
        /// </summary>
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            __Langue = _Langue;
            this.Label1.Text = __Langue.lbl_traduction1;
        }

        private void Frm_Patienter_Load(object sender, System.EventArgs e)
        {
        }
    }
}
