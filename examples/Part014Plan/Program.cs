// Example: a plan of one room (outer walls, an inner wall, a line and the room's Carrez surface)
// drawn from its shapes by part 014's drawing engine, its layers saved as PNG images in the folder
// given (default: the current folder); "carrez" also draws the Carrez surface. "mainlevee" and
// "encombree" open the Carrez tool instead (Carrez.cs).
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using Torlavo.Logiciel_Dessin;

internal static class Program
{
    private static C__Sketch_Base_Shape Forme(C__Sketch_Base_Shape forme, params int[] xy)
    {
        for (int i = 0; i + 1 < xy.Length; i += 2)
        {
            Point pt = new Point(xy[i], xy[i + 1]);
            forme.Add_Point(ref pt);
        }
        return forme;
    }

    private static int Main(string[] args)
    {
        if (args.Length > 0 && args[0] == "mainlevee") return Carrez.Main_Levee(args.Skip(1).ToArray());
        if (args.Length > 0 && args[0] == "encombree") return Carrez.Encombree(args.Skip(1).ToArray());
        string dossier = args.Length > 0 && args[0] != "carrez" ? args[0] : ".";
        bool carrez = Array.IndexOf(args, "carrez") >= 0;

        Color fond = Color.White;
        var plan = new C_Sketch_Properties(400, 600, 96, 96, 1.0, ref fond, "m");
        var calque = new C_Sketch_Layer(C_Sketch_Properties.Nom_Calque_Pieces);
        plan.Layers_List.Add(calque);
        var noms = new C__Sketch_Base_Shape_Names();

        calque.Lst_Shapes.Add(Forme(new C_Shape_Wall_External(noms.F_MurExt), 50, 50, 550, 50, 550, 350, 50, 350));
        calque.Lst_Shapes.Add(Forme(new C_Shape_Wall_Simple(noms.F_MurSimple), 300, 50, 310, 350));
        calque.Lst_Shapes.Add(Forme(new C_Shape_Line(noms.F_Ligne), 60, 200, 290, 200));

        // The room, in metres from the plan's origin (bottom left, 53 pixels a metre).
        default_values.adresse_location.Pt_sketch_Virtual = new Point(50, 350);
        var piece = new C_Shape_Imported_Room(noms.F_Piece_importee) { NomPiece = "Sejour " + C_Imported_Room_Type.Forme_interieures_carrez };
        piece.Liste_de_points_apres_transformation = new System.Collections.Generic.List<Point> { new Point(0, 0), new Point(4, 0), new Point(4, 5), new Point(0, 5), new Point(0, 0) };
        piece.Points.AddRange(piece.Liste_de_points_apres_transformation);
        calque.Lst_Shapes.Add(piece);

        var controle = new Ctrl_Image { Sketch_Properties = plan };
        Mdl_Plan_FonctionsPublics.Enregistrer_ImagesFromCalques(dossier, ref controle, carrez);
        Console.WriteLine(Path.GetFullPath(Path.Combine(dossier, Mdl_Plan_FonctionsPublics.Creer_NomFichierCalque(calque.Name_Value))));
        return 0;
    }
}
