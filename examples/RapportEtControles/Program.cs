// Example caller of parts 013, 023, 028 and 037, which no program of the suite calls:
//   pppt [FILE.json [complet]]   reads a PPPT export (by default pppt-exemple.json) and prints its report
//                                (RapportPppt: each block's fields, tables and inserted blocks)
//   orthographe WORD... [+WORD]  checks words with the spell checker (dictionaries of <client base>/Dictionnaires,
//                                the client base being this program's folder); +WORD adds WORD to the custom list
//   adresse                      a window with the address box (TORLAVO_BAN_URL names the address server)
//   demande                      the change-request form (TORLAVO_SUPPORT_DESK names the support desk)
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Controles.DemandeModification.Forms;
using Torlavo.ExtensionsBasiques.Pppt.Impression;
using Torlavo.ExtensionsControles;
using Torlavo.Fonction_Communes;
using Torlavo.SpellCheck;

namespace RapportEtControles
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            string commande = args.Length > 0 ? args[0] : "pppt";
            if (commande == "pppt") Imprimer(args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pppt-exemple.json"), args.Contains("complet"));
            else if (commande == "orthographe") Orthographe(args.Skip(1));
            else if (commande == "adresse") Application.Run(FenetreAdresse());
            else if (commande == "demande") Application.Run(new FrmDemandeModification());
        }

        static void Imprimer(string fichier, bool complet)
        {
            RapportPppt rapport = RapportPppt.Construire(ImpressionPppt.Lire(File.ReadAllText(fichier)), DateTime.Today, complet);
            foreach (BlocRapport bloc in new[] { rapport.Copropriete }.Concat(rapport.Immeubles))
            {
                Console.WriteLine("=== " + (bloc.Code.Length > 0 ? "Immeuble " + bloc.Code : "Copropriété"));
                foreach (var balise in bloc.Balises) Console.WriteLine("{0} = {1}", balise.Key, balise.Value.Replace("\r\n", " | "));
                foreach (TableauRapport tableau in bloc.Tableaux)
                {
                    Console.WriteLine("[" + tableau.Code + "]");
                    foreach (LigneRapport ligne in tableau.Lignes) Console.WriteLine("  " + (ligne.Intercalaire ? "# " : "") + string.Join(" ; ", ligne.Cellules.Select(Cellule)));
                }
                foreach (InsertionRapport insertion in bloc.Insertions)
                {
                    Console.WriteLine("<" + insertion.Repere + ">");
                    foreach (BlocGenere genere in insertion.Blocs) Console.WriteLine("  " + Bloc(genere));
                }
            }
            Console.WriteLine("Images : " + string.Join(", ", rapport.Images));
        }

        static string Cellule(CelluleRapport cellule)
        {
            return cellule.Texte.Replace("\r\n", " | ") + (cellule.Image.Length > 0 ? "[image " + cellule.Image + "]" : "") + (cellule.Pastille != null ? "(" + cellule.Pastille.Fond + ")" : "");
        }

        static string Bloc(BlocGenere bloc)
        {
            if (bloc is TitreGenere titre) return (titre.Niveau == NiveauTitre.Section ? "## " : "### ") + titre.Texte;
            if (bloc is TexteGenere texte) return texte.Texte;
            if (bloc is ImageGeneree image) return "[image " + image.Image + "]";
            if (bloc is GrilleGeneree grille) return string.Join(" ; ", grille.Entetes) + string.Concat(grille.Lignes.Select(l => "\n    " + string.Join(" ; ", l.Cellules.Select(Cellule))));
            return string.Join("\n    ", ((FicheGeneree)bloc).Champs.Select(c => c.Libelle + " : " + Cellule(c.Valeur)));
        }

        static void Orthographe(System.Collections.Generic.IEnumerable<string> mots)
        {
            Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = AppDomain.CurrentDomain.BaseDirectory;
            foreach (string mot in mots)
            {
                if (mot.StartsWith("+")) { SpellCheckerManager.Instance.Add(mot.Substring(1)); Console.WriteLine(mot.Substring(1) + " : ajouté"); }
                else if (SpellCheckerManager.Instance.IsValid(mot)) Console.WriteLine(mot + " : correct");
                else Console.WriteLine(mot + " : inconnu, suggestions : " + string.Join(", ", SpellCheckerManager.Instance.Suggestions(mot)));
            }
        }

        static Form FenetreAdresse()
        {
            var fenetre = new Form { Text = "Adresse", ClientSize = new System.Drawing.Size(420, 120) };
            var adresse = new TextBox { Name = "Txt_Adresse", Location = new System.Drawing.Point(10, 10), Width = 400 };
            var cp = new TextBox { Name = "Txt_CP", Location = new System.Drawing.Point(10, 80), Width = 80 };
            var ville = new ComboBox { Name = "Cb_Ville", Location = new System.Drawing.Point(100, 80), Width = 310 };
            fenetre.Controls.AddRange(new Control[] { adresse, cp, ville });
            new TextBoxAdresseAutoComplete().Initialize(adresse, cp, ville, null);
            return fenetre;
        }
    }
}
