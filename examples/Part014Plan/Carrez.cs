// Example: opens 014's Carrez tool in a window on a room, as its host frame would (no program of the
// suite opens it), enters the measures through the tool's own entry windows and prints the lengths
// and the surface that the window shows.
//   mainlevee [lengths in m]: the freehand outline of a room (four corners clicked), cut into triangles,
//     each side and diagonal entered on the keypad (default 4 3 4 3 5: AB BC CD DA, then the diagonal).
//   encombree [AB, then for each further corner its measures from A and from the corner before]: the
//     cluttered room, each corner placed on the green side (default 4  5 3  3 4).
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torlavo.lib.Carrez;

internal static class Carrez
{
    // Answers each entry window of type T that the tool opens, in turn, with the next answer.
    private static void Repondre<T>(Form hote, Action<T>[] reponses) where T : Form
    {
        int suivante = 0;
        var minuterie = new Timer { Interval = 50 };
        minuterie.Tick += (s, e) =>
        {
            T f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
            if (f != null && suivante < reponses.Length)
                reponses[suivante++](f);
        };
        hote.FormClosed += (s, e) => minuterie.Dispose();
        minuterie.Start();
    }

    private static Form Fenetre(string titre, params Control[] controles)
    {
        var fenetre = new Form { Text = titre, ClientSize = new Size(420, 420) };
        var flux = new FlowLayoutPanel { Dock = DockStyle.Fill };
        flux.Controls.AddRange(controles);
        fenetre.Controls.Add(flux);
        return fenetre;
    }

    private static void Afficher(DataGridView grille, string surface)
    {
        foreach (DataGridViewRow ligne in grille.Rows)
            Console.WriteLine(ligne.Cells[0].Value + " " + ligne.Cells[1].Value);
        Console.WriteLine("Surface: " + surface + " m²");
    }

    public static int Main_Levee(string[] mesures)
    {
        if (mesures.Length == 0) mesures = new[] { "4", "3", "4", "3", "5" };
        var outil = new C_Carrez_Forme_Main_Levee(null)
        {
            Pct_Triangulation = new PictureBox { Size = new Size(200, 120), BorderStyle = BorderStyle.FixedSingle },
            DTGV_Triangulation_Longueurs = new DataGridView { AllowUserToAddRows = false, Size = new Size(200, 200) },
            Txt_Triangulation_Surface = new TextBox(),
            Lbl_Triangulation_en_Erreur = new Label { Text = "Erreur", Visible = false },
            Btn_Triangulation_Triangulation = new Button { Text = "Triangulation" },
        };
        outil.Pct_Triangulation.MouseDown += (s, e) => outil.Pct_Triangulation__MouseDown(e);
        outil.Btn_Triangulation_Triangulation.Click += (s, e) => outil.Btn_Triangulation_Triangulation__Click_btn();
        outil.DTGV_Triangulation_Longueurs.CellDoubleClick += (s, e) => outil.DTGV_Triangulation_Longueurs__CellDoubleClick();
        Form fenetre = Fenetre("Carrez - main levée", outil.Pct_Triangulation, outil.Btn_Triangulation_Triangulation,
            outil.DTGV_Triangulation_Longueurs, outil.Txt_Triangulation_Surface, outil.Lbl_Triangulation_en_Erreur);
        fenetre.Shown += (s, e) =>
        {
            // The room's corners, clicked on the drawing, then "Triangulation".
            foreach (Point coin in new[] { new Point(10, 10), new Point(110, 10), new Point(110, 90), new Point(10, 90) })
                outil.Pct_Triangulation__MouseDown(new MouseEventArgs(MouseButtons.Left, 1, coin.X, coin.Y, 0));
            outil.Btn_Triangulation_Triangulation.PerformClick();
            DataGridView grille = outil.DTGV_Triangulation_Longueurs;
            Repondre<FrameCarrez_Saisie>(fenetre, mesures.Select(m => (Action<FrameCarrez_Saisie>)(f =>
            {
                f.Txt_Longueur.Text = m;
                f.Btn_Saisie_CalculerEnvoyer.PerformClick();
            })).ToArray());
            // A double click on each length opens its keypad.
            for (int i = 0; i < Math.Min(mesures.Length, grille.RowCount); i++)
            {
                grille.CurrentCell = grille.Rows[i].Cells[0];
                outil.DTGV_Triangulation_Longueurs__CellDoubleClick();
            }
            Afficher(grille, outil.Txt_Triangulation_Surface.Text);
            if (outil.Lbl_Triangulation_en_Erreur.Visible) Console.WriteLine(outil.Lbl_Triangulation_en_Erreur.Text);
            fenetre.Close();
        };
        Application.Run(fenetre);
        return 0;
    }

    public static int Encombree(string[] mesures)
    {
        if (mesures.Length == 0) mesures = new[] { "4", "5", "3", "3", "4" };
        var outil = new C_Carrez_Forme_Avancement(null)
        {
            Pct_Etude_PiecesEncombrees = new PictureBox { Size = new Size(200, 120), BorderStyle = BorderStyle.FixedSingle },
            Txt_Encombre_Mesure1 = new TextBox(), Txt_Encombre_Mesure2 = new TextBox(),
            Cmb_Encombre_Mesure1Point = new ComboBox(), Cmb_Encombre_Mesure2Point = new ComboBox(),
            DTGV_Etude_PiecesEncombrees_Longueurs = new DataGridView { AllowUserToAddRows = false, Size = new Size(200, 200) },
            Txt_carrezetudepagedecalculpiece = new TextBox(),
        };
        var valider = new Button { Text = "Valider" };
        valider.Click += (s, e) => outil.Btn_Encombre_Mesure_Valider__Click();
        Form fenetre = Fenetre("Carrez - pièce encombrée", outil.Pct_Etude_PiecesEncombrees, outil.Txt_Encombre_Mesure1,
            outil.Cmb_Encombre_Mesure1Point, outil.Txt_Encombre_Mesure2, outil.Cmb_Encombre_Mesure2Point, valider,
            outil.DTGV_Etude_PiecesEncombrees_Longueurs, outil.Txt_carrezetudepagedecalculpiece);
        fenetre.Shown += (s, e) =>
        {
            // The first corner, then the second at AB from it.
            valider.PerformClick();
            outil.Txt_Encombre_Mesure1.Text = mesures[0];
            valider.PerformClick();
            Repondre<FrameCarrez_PieceEncombree>(fenetre, Enumerable.Repeat<Action<FrameCarrez_PieceEncombree>>(f => f.Btn_Vert.PerformClick(), mesures.Length / 2).ToArray());
            // Each further corner from A and from the corner before.
            for (int i = 1; i + 1 < mesures.Length; i += 2)
            {
                int precedent = outil.Cmb_Encombre_Mesure1Point.Items.Count - 1;
                outil.Txt_Encombre_Mesure1.Text = mesures[i];
                outil.Txt_Encombre_Mesure2.Text = mesures[i + 1];
                outil.Cmb_Encombre_Mesure1Point.SelectedIndex = 0;
                outil.Cmb_Encombre_Mesure2Point.SelectedIndex = precedent;
                valider.PerformClick();
            }
            Afficher(outil.DTGV_Etude_PiecesEncombrees_Longueurs, outil.Txt_carrezetudepagedecalculpiece.Text);
            fenetre.Close();
        };
        Application.Run(fenetre);
        return 0;
    }
}
