using System.Collections.Generic;
using Torlavo.ExtensionsBasiques.Pppt;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    /// <summary>
    /// La pastille de statut d'une cellule : teinte de fond, teinte de l'encre
    /// et présence de la puce. Valeur immuable.
    /// </summary>
    public sealed class PastilleRapport
    {
        #region Champs et constructeurs

        /// <summary>
        /// Colour of the badge background, as a string.
        /// </summary>
        private readonly string _fond;
        private readonly string _encre;
        private readonly bool _avecPuce;
        /// <summary>
        /// A badge made by Pleine fills its cell with the background colour.
        /// </summary>
        private readonly bool _emplitLaCellule;

        /// <summary>
        /// Private: build badges only through Pleine or Teintee.
        /// </summary>
        private PastilleRapport(string fond, string encre, bool avecPuce, bool emplitLaCellule)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>La teinte du fond de la pastille.</summary>
        public string Fond
        {
            get { return default(string); }
        }

        /// <summary>La teinte des lettres d'un libellé court.</summary>
        public string Encre
        {
            get { return default(string); }
        }

        /// <summary>Vrai quand la pastille porte son point de statut.</summary>
        public bool AvecPuce
        {
            get { return true; }
        }

        /// <summary>
        /// Vrai quand la pastille emplit sa cellule.
        /// </summary>
        public bool EmplitLaCellule
        {
            get { return true; }
        }

        #endregion

        #region Constructeurs statiques

        /// <summary>
        /// La pastille qui emplit sa cellule d'une même teinte.
        /// </summary>
        public static PastilleRapport Pleine(string fond)
        {
            // Fills the whole cell with one colour, with no separate ink.
            return default(PastilleRapport);
        }

        /// <summary>Une pastille au fond et à l'encre donnés.</summary>
        public static PastilleRapport Teintee(string fond, string encre)
        {
            // A badge that does not fill the cell, with separate background and ink colours.
            return default(PastilleRapport);
        }

        #endregion
    }

    /// <summary>
    /// Une cellule de la grille : un texte, une image et une pastille de statut facultatives.
    /// </summary>
    public sealed class CelluleRapport
    {
        #region Champs et propriétés

        /// <summary>
        /// A cell can hold text, an image, or both.
        /// </summary>
        private readonly string _texte;
        private readonly string _image;
        /// <summary>
        /// Null when the cell has no status.
        /// </summary>
        private readonly PastilleRapport _pastille;

        #endregion

        #region Constructeurs

        /// <summary>
        /// Builds a cell with no status badge.
        /// </summary>
        public CelluleRapport(string texte, string image) : this(texte, image, null)
        {
        }

        public CelluleRapport(string texte, string image, PastilleRapport pastille)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>Le texte de la cellule.</summary>
        public string Texte
        {
            get { return default(string); }
        }

        /// <summary>
        /// Le chemin de l'image de la cellule.
        /// </summary>
        public string Image
        {
            get { return default(string); }
        }

        /// <summary>Le statut de la cellule, ou null.</summary>
        public PastilleRapport Pastille
        {
            get { return default(PastilleRapport); }
        }

        #endregion
    }

    /// <summary>Une ligne, ou l'intercalaire d'un groupe quand Intercalaire est vrai.</summary>
    public sealed class LigneRapport
    {
        #region Champs et propriétés

        /// <summary>
        /// A true value marks a group header row, not a data row.
        /// </summary>
        private readonly bool _intercalaire;
        /// <summary>
        /// Cells in column order. Their number should match the table's columns.
        /// </summary>
        private readonly IReadOnlyList<CelluleRapport> _cellules;

        #endregion

        #region Constructeurs

        public LigneRapport(bool intercalaire, IEnumerable<CelluleRapport> cellules)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>Vrai quand la ligne nomme le groupe qui suit plutôt qu'elle ne porte une donnée.</summary>
        public bool Intercalaire
        {
            get { return true; }
        }

        /// <summary>Les cellules, alignées sur les colonnes du tableau.</summary>
        public IReadOnlyList<CelluleRapport> Cellules
        {
            get { return default(IReadOnlyList<CelluleRapport>); }
        }

        #endregion
    }

    /// <summary>Un tableau de la maquette : son code et les lignes qu'il porte.</summary>
    public sealed class TableauRapport
    {
        #region Champs et propriétés

        /// <summary>
        /// Code that identifies the table in the contract.
        /// </summary>
        private readonly string _code;
        private readonly IReadOnlyList<LigneRapport> _lignes;

        #endregion

        #region Constructeurs

        /// <summary>
        /// The lines include the group header rows, in display order.
        /// </summary>
        public TableauRapport(string code, IReadOnlyList<LigneRapport> lignes)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>Le code du tableau dans le contrat.</summary>
        public string Code
        {
            get { return default(string); }
        }

        /// <summary>Les lignes du tableau, intercalaires compris.</summary>
        public IReadOnlyList<LigneRapport> Lignes
        {
            get { return default(IReadOnlyList<LigneRapport>); }
        }

        #endregion
    }

    /// <summary>
    /// Un bloc généré : un titre, un texte, une grille ou une image.
    /// </summary>
    public abstract class BlocGenere
    {
        #region Propriétés

        /// <summary>Les cellules à peindre, quand le bloc en porte.</summary>
        public virtual IEnumerable<CelluleRapport> Cellules
        {
            get { return default(IEnumerable<CelluleRapport>); }
        }

        #endregion
    }

    /// <summary>Un titre de niveau donné.</summary>
    public sealed class TitreGenere : BlocGenere
    {
        #region Champs et propriétés

        /// <summary>
        /// Heading level that the document generation will apply.
        /// </summary>
        private readonly NiveauTitre _niveau;
        private readonly string _texte;

        #endregion

        #region Constructeur

        public TitreGenere(NiveauTitre niveau, string texte)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>Le niveau du titre.</summary>
        public NiveauTitre Niveau
        {
            get { return default(NiveauTitre); }
        }

        /// <summary>Le texte affiché tel quel.</summary>
        public string Texte
        {
            get { return default(string); }
        }

        #endregion
    }

    /// <summary>
    /// Un paragraphe de texte.
    /// </summary>
    public sealed class TexteGenere : BlocGenere
    {
        #region Champs et propriétés

        /// <summary>
        /// Paragraph text.
        /// </summary>
        private readonly string _texte;

        #endregion

        #region Constructeur

        public TexteGenere(string texte)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>
        /// Le texte du paragraphe.
        /// </summary>
        public string Texte
        {
            get { return default(string); }
        }

        #endregion
    }

    /// <summary>
    /// Une grille : ses entêtes, ses lignes et les colonnes à la largeur de leur contenu.
    /// </summary>
    public sealed class GrilleGeneree : BlocGenere
    {
        #region Champs et propriétés

        /// <summary>
        /// Headers in column order. Their count sets the number of columns the rows line up with.
        /// </summary>
        private readonly IReadOnlyList<string> _entetes;
        private readonly IReadOnlyList<LigneRapport> _lignes;
        /// <summary>
        /// Indexes of the columns sized to their content. The other columns share the page width.
        /// </summary>
        private readonly IReadOnlyList<int> _colonnesAuContenu;

        #endregion

        #region Constructeur

        /// <summary>
        /// colonnesAuContenu is optional. Null means every column takes its share of the page.
        /// </summary>
        public GrilleGeneree(
            IEnumerable<string> entetes,
            IEnumerable<LigneRapport> lignes,
            IEnumerable<int> colonnesAuContenu = null)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>Les entêtes, dans l'ordre des colonnes.</summary>
        public IReadOnlyList<string> Entetes
        {
            get { return default(IReadOnlyList<string>); }
        }

        /// <summary>Les lignes, intercalaires compris, dans l'ordre d'affichage.</summary>
        public IReadOnlyList<LigneRapport> Lignes
        {
            get { return default(IReadOnlyList<LigneRapport>); }
        }

        /// <summary>
        /// Les colonnes à la largeur de leur contenu plutôt qu'à la part de la page.
        /// </summary>
        public IReadOnlyList<int> ColonnesAuContenu
        {
            get { return default(IReadOnlyList<int>); }
        }

        /// <inheritdoc/>
        public override IEnumerable<CelluleRapport> Cellules
        {
            get { return default(IEnumerable<CelluleRapport>); }
        }

        #endregion

        /// <summary>
        /// Tests the column at the given index (zero-based, like ColonnesAuContenu) to decide
        /// whether it holds numbers.
        /// </summary>
        private bool EstNombre(int rang)
        {
            return true;
        }
    }

    /// <summary>
    /// Une image en plein bloc.
    /// </summary>
    public sealed class ImageGeneree : BlocGenere
    {
        #region Champs et propriétés

        /// <summary>
        /// Path of the image shown across the whole block.
        /// </summary>
        private readonly string _image;

        #endregion

        #region Constructeur

        public ImageGeneree(string image)
        {
        }

        #endregion

        #region Propriétés

        /// <summary>Le chemin de l'image.</summary>
        public string Image
        {
            get { return default(string); }
        }

        /// <inheritdoc/>
        public override IEnumerable<CelluleRapport> Cellules
        {
            // An image block holds no grid cells.
            get { return default(IEnumerable<CelluleRapport>); }
        }

        #endregion
    }
}
