/*
 * Holds one column's settings for showing, creating and editing a list: identifiers and titles as
 * strings, a default width, search, sort and forced-add flags, plus a selection state, a grid
 * column, a width and a visibility flag. It has no behaviour of its own; every member is a plain
 * get/set, so callers fill and read the values in any order.
 */
namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Classe regroupant les informations d'une colonne pour affichage, création modification
    /// </summary>
    public class C_Info_liste_colonnes
    {
        #region "Atribus de la colonne de la base"
        private string _index = null;
        private string _nom_base = null;
        private string _nom_base_avc_colonnes_liees = null;
        private string _titre = null;
        private string _titre_explicite = null;
        /// <summary>
        /// Zero until set, and separate from Largeur; nothing here keeps the two widths in step.
        /// </summary>
        private int _largeur_defaut = 0;
        /// <summary>
        /// Search, sort and forced add all start as true, so a new column allows them unless a
        /// caller turns them off.
        /// </summary>
        private bool _recherche_possible = true;
        private bool _trie_possible = true;
        /// <summary>
        /// Null until set, and independent of nom_base.
        /// </summary>
        private string _trie_nom_colonne = null;
        private bool _ajout_force = true;
        #endregion
        #region "Accesseurs de la classe"
        public string index
        {
            get { return _index; }
            set { _index = value; }
        }
        public string nom_base
        {
            get { return _nom_base; }
            set { _nom_base = value; }
        }
        public string nom_base_avc_colonnes_liees
        {
            get { return _nom_base_avc_colonnes_liees; }
            set { _nom_base_avc_colonnes_liees = value; }
        }
        public string titre
        {
            get { return _titre; }
            set { _titre = value; }
        }
        public string titre_explicite
        {
            get { return _titre_explicite; }
            set { _titre_explicite = value; }
        }
        public int largeur_defaut
        {
            get { return _largeur_defaut; }
            set { _largeur_defaut = value; }
        }
        public bool recherche_possible
        {
            get { return _recherche_possible; }
            set { _recherche_possible = value; }
        }
        public bool trie_possible
        {
            get { return _trie_possible; }
            set { _trie_possible = value; }
        }
        public string trie_nom_colonne
        {
            get { return _trie_nom_colonne; }
            set { _trie_nom_colonne = value; }
        }
        public bool ajout_force {
            get { return _ajout_force; }
            set { _ajout_force = value; }
        }
        /// <summary>Whether the column is among those shown (003's FrameParam_Liste_Colonnes saves it).</summary>
        public enum_Etat_selection Selectionne { get; set; }
        /// <summary>The grid's column, its width and whether it is shown (003's column managers of a grid).</summary>
        public System.Windows.Forms.DataGridViewColumn Colonne { get; set; }
        /// <summary>
        /// Defaults to 0 and is not tied to Colonne, so changing the grid column's own width does
        /// not update this value.
        /// </summary>
        public int Largeur { get; set; }
        /// <summary>
        /// Starts true, so a new column counts as shown until a caller clears it.
        /// </summary>
        public bool Visible { get; set; } = true;
        #endregion


    }

    /// <summary>The selection state of a column of a list.</summary>
    public enum enum_Etat_selection { Non_selectionne, Selectionne }
}
