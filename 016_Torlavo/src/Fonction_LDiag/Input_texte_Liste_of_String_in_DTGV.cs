using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    // Déclaration d'un formulaire nommé "Input_texte_Liste_of_String_in_DTGV"
    internal partial class Input_texte_Liste_of_String_in_DTGV : Form
    {
        // Constructeur marqué comme noInlining
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public Input_texte_Liste_of_String_in_DTGV(string _Message_a_montrer, // Message à afficher
            string Titre,
            bool multiselect,// Indique si la multiselection est activée
            List<string> _liste_des_elements_possibles,// Liste des éléments possibles
            List<string> _liste_des_elements_chochees,// Liste des éléments cochés
            bool Ajouter_elements_coches_pas_dans_la_liste,// Indique si les éléments cochés, pas dans la liste, doivent être ajoutés
            List<string> _liste_des_elements_a_mettre_en_rouge)// Liste des éléments à mettre en rouge
        {
           // Builds the grid, buttons, filter box and label, and wires their handlers through the
           // property setters. None of the constructor arguments are stored or applied here, so
           // the grid starts with no rows and none of the given entries are checked or shown in
           // red.
           InitializeComponent(); // Initialisation des composants
        }

        /// <summary>
        /// Replaces double quotes with single quotes, then CRLF pairs with one space, so
        /// "a\"b\r\nc" becomes "a'b c". A lone \r or \n is left as is. A null _valeur throws
        /// NullReferenceException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private string filtre_string(string _valeur)
        {
            // Remplacer les doubles guillemets par des simples guillemets
            string intermediaire_string = _valeur.Replace("\"", "'");
            // Remplacer les retours à la ligne par un espace
            return intermediaire_string.Replace("\r\n", " ");
        }

        /// <summary>
        /// Empty, so calling it leaves every resource-supplied caption unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        // Fonction pour traduire les éléments du formulaire
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        // Gestionnaire d'événements pour la fermeture du formulaire
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void Input_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        // Gestionnaire d'événements pour le clic sur une cellule de la DataGridView
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DTGV_Modeles_Admin_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        /// <summary>
        /// Subscribed to CellMouseClick, which also fires for header cells. Header cells carry a
        /// row index of -1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_CellClick(object sender, DataGridViewCellMouseEventArgs e)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_CellDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
        }


        /// <summary>
        /// Subscribed to MouseClick on the grid as a whole, so it runs in addition to the
        /// cell-level handlers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_MouseClick(object sender, MouseEventArgs e)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_KeyUp(object sender, KeyEventArgs e)
        {
        }

        // Gestionnaire d'événements pour le clic sur le bouton "Coche tout"
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void Btn_checked_all_Click(object sender, EventArgs e)
        {
        }

        // Gestionnaire d'événements pour le clic sur le bouton "Annule tout"
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void Btn_checked_none_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The only button meant to confirm the selection.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void Btn_selectionner_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Runs after the constructor, once the form is about to be shown for the first time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void Input_texte_Liste_of_String_in_DTGV_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Raised on every keystroke in TxtFiltrer, because the TxtFiltrer property setter
        /// subscribes it to TextChanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void TxtFiltrer_TextChanged(object sender, EventArgs e)
        {
        }
    }
}
