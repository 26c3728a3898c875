using System.Collections.Generic;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    /// <summary>La couleur d’une pastille de libellé, exprimée dans les rapports en hexadécimal.</summary>
    public sealed class PastilleRapport
    {
        // L’encre des pastilles pleines.
        private const string Blanc = "FFFFFF";

        private PastilleRapport(string fond, string encre, bool avecPuce, bool emplitLaCellule)
        {
            Fond = fond;
            Encre = encre;
            AvecPuce = avecPuce;
            EmplitLaCellule = emplitLaCellule;
        }

        /// <summary>Le fond de la pastille.</summary>
        public string Fond { get; }

        /// <summary>L’encre du libellé, du contour et du point.</summary>
        public string Encre { get; }

        /// <summary>Vrai quand la pastille porte un point de couleur avant le libellé.</summary>
        public bool AvecPuce { get; }

        /// <summary>
        /// Vrai quand la couleur remplit la cellule entière.
        /// </summary>
        public bool EmplitLaCellule { get; }

        /// <summary>Un fond coloré sur toute la cellule, libellé en blanc.</summary>
        public static PastilleRapport Pleine(string fond) => new PastilleRapport(fond, Blanc, false, true);

        /// <summary>Une pastille teintée portant une encre de couleur et un point.</summary>
        public static PastilleRapport Teintee(string fond, string encre) => new PastilleRapport(fond, encre, true, false);
    }

    /// <summary>La valeur d’une cellule : le texte tel qu’il s’imprime, l’image éventuelle et sa pastille de couleur.</summary>
    public sealed class CelluleRapport
    {
        public CelluleRapport(string texte)
            : this(texte, null, null)
        {
        }

        public CelluleRapport(string texte, string image)
            : this(texte, image, null)
        {
        }

        public CelluleRapport(string texte, string image, PastilleRapport pastille)
        {
            Texte = texte ?? string.Empty;
            Image = image ?? string.Empty;
            // A badge on blank text would print a coloured empty cell, so it is dropped whenever
            // the text is empty or whitespace.
            Pastille = string.IsNullOrWhiteSpace(Texte) ? null : pastille;
        }

        public string Texte { get; }

        /// <summary>L’image de la cellule, vide quand il n’y en a pas.</summary>
        public string Image { get; }

        /// <summary>La couleur donnée au libellé ; absente quand le texte est vide.</summary>
        public PastilleRapport Pastille { get; }
    }

    /// <summary>Une ligne de grille ; une ligne intercalaire est un titre de section du modèle.</summary>
    public sealed class LigneRapport
    {
        public LigneRapport(bool intercalaire, IEnumerable<CelluleRapport> cellules)
        {
            Intercalaire = intercalaire;
            // Cells are copied into a list, so later changes to the source sequence do not reach
            // the row.
            Cellules = cellules.ToList();
        }

        public bool Intercalaire { get; }

        public IReadOnlyList<CelluleRapport> Cellules { get; }
    }

    /// <summary>Un tableau du rapport : ses lignes, prêtes à être imprimées.</summary>
    public sealed class TableauRapport
    {
        public TableauRapport(string code, IReadOnlyList<LigneRapport> lignes)
        {
            Code = code;
            Lignes = lignes;
        }

        public string Code { get; }

        public IReadOnlyList<LigneRapport> Lignes { get; }
    }

    /// <summary>Un bloc généré pour être inséré dans un rapport.</summary>
    public abstract class BlocGenere
    {
        protected BlocGenere()
        {
        }

        /// <summary>Les cellules du bloc ; aucune par défaut.</summary>
        public virtual IEnumerable<CelluleRapport> Cellules => Enumerable.Empty<CelluleRapport>();
    }

    /// <summary>Un paragraphe utilisé comme titre.</summary>
    public sealed class TitreGenere : BlocGenere
    {
        public TitreGenere(NiveauTitre niveau, string texte)
        {
            Niveau = niveau;
            Texte = texte ?? string.Empty;
        }

        public NiveauTitre Niveau { get; }

        public string Texte { get; }
    }

    /// <summary>Un paragraphe utilisé comme corps de texte.</summary>
    public sealed class TexteGenere : BlocGenere
    {
        public TexteGenere(string texte)
        {
            Texte = texte ?? string.Empty;
        }

        public string Texte { get; }
    }

    /// <summary>Une grille : ses en-têtes, ses lignes et les colonnes dimensionnées à leur contenu.</summary>
    public sealed class GrilleGeneree : BlocGenere
    {
        public GrilleGeneree(IEnumerable<string> entetes, IEnumerable<LigneRapport> lignes, IEnumerable<int> colonnesAuContenu = null)
        {
            Entetes = entetes.ToList();
            Lignes = lignes.ToList();
            // Out-of-range and repeated column indexes are discarded; e.g. with 3 headers, [2, 2,
            // 5, -1] becomes [2].
            ColonnesAuContenu = (colonnesAuContenu ?? Enumerable.Empty<int>())
                .Where(rang => rang >= 0 && rang < Entetes.Count)
                .Distinct()
                .ToList();
        }

        public IReadOnlyList<string> Entetes { get; }

        public IReadOnlyList<LigneRapport> Lignes { get; }

        /// <summary>Les rangs des colonnes dimensionnées à leur contenu, sans doublon ni rang hors de la grille.</summary>
        public IReadOnlyList<int> ColonnesAuContenu { get; }

        public override IEnumerable<CelluleRapport> Cellules => Lignes.SelectMany(ligne => ligne.Cellules);
    }

    /// <summary>Une image seule.</summary>
    public sealed class ImageGeneree : BlocGenere
    {
        public ImageGeneree(string image)
        {
            Image = image ?? string.Empty;
        }

        public string Image { get; }

        /// <summary>
        /// Exposes its image as a textless cell so BlocRapport.Images finds it like any table
        /// image.
        /// </summary>
        public override IEnumerable<CelluleRapport> Cellules => new[] { new CelluleRapport(string.Empty, Image) };
    }

    /// <summary>Un champ d’une fiche, son libellé et sa valeur.</summary>
    public sealed class ChampGenere
    {
        public ChampGenere(string libelle, CelluleRapport valeur)
        {
            Libelle = libelle ?? string.Empty;
            Valeur = valeur;
        }

        public string Libelle { get; }

        public CelluleRapport Valeur { get; }
    }

    /// <summary>Une fiche : une suite de champs.</summary>
    public sealed class FicheGeneree : BlocGenere
    {
        public FicheGeneree(IEnumerable<ChampGenere> champs)
        {
            Champs = champs.ToList();
        }

        public IReadOnlyList<ChampGenere> Champs { get; }

        /// <summary>
        /// Only values are cells; labels carry no image.
        /// </summary>
        public override IEnumerable<CelluleRapport> Cellules => Champs.Select(champ => champ.Valeur);
    }

    /// <summary>Les blocs générés à insérer sur un repère du modèle.</summary>
    public sealed class InsertionRapport
    {
        public InsertionRapport(string repere, IEnumerable<BlocGenere> blocs)
        {
            Repere = repere;
            Blocs = blocs.ToList();
        }

        public string Repere { get; }

        public IReadOnlyList<BlocGenere> Blocs { get; }
    }

    /// <summary>
    /// Un bloc du rapport : ses balises à remplacer, ses tableaux et les blocs générés à insérer par repère.
    /// </summary>
    public sealed class BlocRapport
    {
        public BlocRapport(string code, IEnumerable<KeyValuePair<string, string>> balises, IReadOnlyList<TableauRapport> tableaux)
            : this(code, balises, tableaux, new List<InsertionRapport>())
        {
        }

        public BlocRapport(string code, IEnumerable<KeyValuePair<string, string>> balises, IReadOnlyList<TableauRapport> tableaux, IReadOnlyList<InsertionRapport> insertions)
        {
            Code = code;
            // Les balises les plus longues d’abord : une balise plus courte ne doit pas remplacer
            // le début de celle qui l’englobe.
            Balises = balises
                .OrderByDescending(balise => balise.Key.Length)
                .ThenBy(balise => balise.Key)
                .ToList();
            Tableaux = tableaux;
            Insertions = insertions;
        }

        public string Code { get; }

        /// <summary>Les remplacements du bloc, des plus longs aux plus courts.</summary>
        public IReadOnlyList<KeyValuePair<string, string>> Balises { get; }

        /// <summary>Les tableaux du bloc.</summary>
        public IReadOnlyList<TableauRapport> Tableaux { get; }

        /// <summary>Les blocs générés du bloc, par repère.</summary>
        public IReadOnlyList<InsertionRapport> Insertions { get; }

        /// <summary>Les images du bloc : dans les tableaux, puis dans les blocs insérés.</summary>
        public IEnumerable<string> Images => Tableaux
            .SelectMany(tableau => tableau.Lignes)
            .SelectMany(ligne => ligne.Cellules)
            .Concat(Insertions.SelectMany(insertion => insertion.Blocs).SelectMany(bloc => bloc.Cellules))
            .Select(cellule => cellule.Image)
            .Where(image => image.Length > 0);
    }
}
