using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    // The component configuration that the thermal-bridge screen (Frame04Pont) reads and writes:
    // the "Composants" table of the building's components (by key), the components of a kind, the
    // components entered, the thermal-bridge junctions of the dossier (C_Z_DPE_2020_PontThermiquesManuels)
    // and the options.

    internal static class Configuration
    {
        /// <summary>The kind of a component entered on the drawing.</summary>
        internal const string Type_Dessin = "Dessin";
        /// <summary>The elements of a component (its Type_Elem), named as 003's C_Composants_DPE_Elements names them.</summary>
        internal const string Type_Pont = "Pont thermique";
        internal const string Type_Menuiserie = "Fenêtre";

        internal static DonneesComposants Data = new DonneesComposants();

        /// <summary>The floor–wall and partition–wall junctions ("Plancher bas - Mur", "Refend - Mur") are counted.</summary>
        internal static bool Calcul_option_Sol_Mur_Refend = true;
        internal static bool Calcul_PT_Menuiserie = true;
        internal static bool Mode_ERE = false;

        internal static TableComposants Tables(string nom) => Data.Tables[nom];

        internal static bool Num_Calcul_PT_Menuiserie() => Calcul_PT_Menuiserie;

        internal static bool Is_Mode_ERE() => Mode_ERE;

        internal static class Systeme
        {
            // The colours of Mdl_DPE_PT: a value modified in full, a value of the notice at half.
            internal static Color Couleur_valeur_modifiee() => Color.LightBlue;

            internal static Color Couleur_valeur_notice_pivotB() => Color.LightCyan;
        }
    }

    internal class DonneesComposants
    {
        internal Dictionary<string, TableComposants> Tables = new Dictionary<string, TableComposants> { ["Composants"] = new TableComposants() };
        /// <summary>The thermal-bridge junctions, each under the key of its component (ClefComposant).</summary>
        internal List<C_Z_DPE_2020_PontThermiquesManuels> PontsThermiques = new List<C_Z_DPE_2020_PontThermiquesManuels>();
        internal List<TableComposant> ListeComposantsSaisis = new List<TableComposant>();

        /// <summary>The components of each kind of element (Type_Elem) of the "Composants" table.</summary>
        internal ILookup<string, Composant> VariantesComposant =>
            Tables["Composants"].ToLookup(c => c.Value.Type_Elem, c => new Composant { Clef_Bdd = c.Key });
    }

    internal static class DonneesComposants_Extensions
    {
        internal static IEnumerable<Composant> Item(this ILookup<string, Composant> variantes, string type) => variantes[type];

        /// <summary>A component entered again replaces its earlier entry (same key).</summary>
        internal static void Ajouter(this List<TableComposant> liste, TableComposant composant)
        {
            liste.RemoveAll(c => c.Clef == composant.Clef);
            liste.Add(composant);
        }
    }

    internal class TableComposants : Dictionary<string, TableComposant>
    {
        internal TableComposant Item(string clef) =>
            TryGetValue(clef ?? "", out TableComposant c) ? c : throw new KeyNotFoundException("Composant inconnu : " + clef);
    }

    internal class Composant
    {
        internal string Clef_Bdd;
    }

    internal class TableComposant
    {
        internal enum Champs { T_PSI, T_Origine, T_NoFeuille, T_Descriptif, T_Descriptif_ADEME, T_Photo, T_NomPhoto }

        internal static class Constante
        {
            /// <summary>The origin of a value computed from the building's drawing.</summary>
            internal const string Origine_Bat_Polyn = "Bat_Polyn";
        }

        internal class Champ
        {
            internal Champs Nom;
            internal object Valeur;

            internal Champ(Champs nom, object valeur) { Nom = nom; Valeur = valeur; }
        }

        internal string Clef;
        internal string Type;
        internal string Type_Elem;
        internal string Designation;
        internal Dictionary<Champs, Champ> ListeChamps = new Dictionary<Champs, Champ>();

        internal string NomPhotoADEME => ListeChamps.TryGetValue(Champs.T_NomPhoto, out Champ ch) ? ch.Valeur as string : "";

        internal void Copy(TableComposant c)
        {
            Clef = c.Clef; Type = c.Type; Type_Elem = c.Type_Elem; Designation = c.Designation;
            ListeChamps = new Dictionary<Champs, Champ>(c.ListeChamps);
        }

        /// <summary>Writes the descriptions and the photo; a null description leaves the one written before.</summary>
        internal void Write(string descriptif, string descriptif_ADEME, bool photo, string nom_photo)
        {
            if (descriptif != null) ListeChamps[Champs.T_Descriptif] = new Champ(Champs.T_Descriptif, descriptif);
            ListeChamps[Champs.T_Descriptif_ADEME] = new Champ(Champs.T_Descriptif_ADEME, descriptif_ADEME);
            ListeChamps[Champs.T_Photo] = new Champ(Champs.T_Photo, photo);
            ListeChamps[Champs.T_NomPhoto] = new Champ(Champs.T_NomPhoto, nom_photo);
        }
    }

    /// <summary>Whether the site's configuration (Frame02Chantier2) is loaded.</summary>
    internal static class Conditionnement
    {
        internal static string Clef_config_chargee;

        internal static bool IsLaConfigCharge() => Clef_config_chargee != null;
    }

    /// <summary>The site window: it loads the configuration of a component's site.</summary>
    internal class Frame02Chantier2 : Form
    {
        internal static Frame02Chantier2 Fenetre2 = new Frame02Chantier2();

        internal void LoadConfigChantier(string clef) => Conditionnement.Clef_config_chargee = clef;
    }

    /// <summary>The results of the DPE screens: np marks a value that is not given.</summary>
    internal static class ResultMdpe
    {
        internal const double np = -1;
        internal static ResultatsFenetres Resultats = new ResultatsFenetres();
    }

    internal class Resultat { }

    /// <summary>The result kept for each screen.</summary>
    internal class ResultatsFenetres : Dictionary<Form, Resultat>
    {
        internal Resultat DonneResultat(Form fenetre)
        {
            if (!TryGetValue(fenetre, out Resultat r)) this[fenetre] = r = new Resultat();
            return r;
        }
    }

    /// <summary>The texts of the DPE component screens.</summary>
    internal static class RessourcesMdpe
    {
        internal const string Chaine127 = " n'est pas renseignée.";
        internal const string Chaine128 = "La valeur du composant ";
        internal const string Chaine129 = "Voulez-vous continuer ?";
        internal const string Chaine365 = "Aucune valeur des ponts thermiques n'est renseignée.";
        internal const string Chaine366 = "Voulez-vous enregistrer quand même ?";
        internal const string Chaine377 = "Le composant ";
        internal const string Chaine378 = " n'est pas un composant du dessin.";
        internal const string Chaine379 = " n'est pas un pont thermique.";
    }

    /// <summary>The comments of a component: its description.</summary>
    internal class Frame06Commentaires : Form
    {
        private readonly TextBox Txt_Commentaires = new TextBox { Multiline = true, Dock = DockStyle.Fill };

        internal Frame06Commentaires() => Controls.Add(Txt_Commentaires);

        internal void Initialiser(string clef, TableComposant c)
        {
            Text = clef;
            Txt_Commentaires.Text = c.ListeChamps.TryGetValue(TableComposant.Champs.T_Descriptif, out var ch) ? ch.Valeur as string : "";
        }
    }

    /// <summary>The photo of a component: the screen's picture, descriptions and photo name, shown in a window.</summary>
    internal class Frame02Photo : Form
    {
        internal void InitPhotosComposants(TableComposant cp, ref PictureBox image, ref TextBox descriptif, ref TextBox descriptif_ADEME, ref TextBox nom_photo, string nom_photo_ADEME)
        {
            Text = cp.Designation;
            if (string.IsNullOrEmpty(nom_photo.Text)) nom_photo.Text = nom_photo_ADEME;
            if (image.Image == null && System.IO.File.Exists(nom_photo.Text)) image.Image = Image.FromFile(nom_photo.Text);
            Controls.Add(new PictureBox { Image = image.Image, Dock = DockStyle.Fill, SizeMode = PictureBoxSizeMode.Zoom });
        }
    }

    internal static class C_Sizer_Deplacement
    {
        /// <summary>The window moved to the cursor's position (its capture released): its controls are laid out again.</summary>
        internal static void PerformMove(this Torlavo.Control_Vblend.C_Sizer sizer, Point position) => sizer.ResizeControls();
    }
}
