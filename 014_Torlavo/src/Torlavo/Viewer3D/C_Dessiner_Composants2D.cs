/*
 * Holds the coordinates and attributes of a plan component so that 3D objects can be drawn from it
 * later, plus two holders of static label strings. C_Coord_Composants_base is a mutable container:
 * one constructor copies ready X/Z corners and a thickness, and the other derives one shared X and
 * two Z values from two plan points. Every other value is set afterwards through properties or
 * Set_ methods and otherwise keeps its field default.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Torlavo.Viewer3D
{

    // Classe personnalisée afin d'avoir un objet assez complexe pour stocker des coordonnées
    // et dessiner par la suite des objets 3D
    internal class C_Coord_Composants_base
    {
        private double _X1;
        private double _Y = 300;
        private double _Z1;
        private double _X2;
        private double _Z2;
        private double _Point_supplementaire_portedouble1 = 0; // Note le point_supplementaire n'a pas d'allure de type de composants
        private double _Point_supplementaire_portedouble2 = 0; // Note le point_supplementaire n'a pas d'allure de type de composants
        private double _Point_supplementaire_3_x = 0;
        private double _Point_supplementaire_3_z = 0;
        private double _Point_supplementaire_4_x = 0;
        private double _Point_supplementaire_4_z = 0;
        private double _Point_supplementaire_5_x = 0;
        private double _Point_supplementaire_5_z = 0;

        /// <summary>
        /// The stair heights default to 200, 100 and 300 rather than 0, so a caller that never sets
        /// them still reads these values.
        /// </summary>
        private double _bas_contre_marche = 200;
        private double _haut_contre_marche = 100;
        private double _haut_marche = 300;
        private List<C_Coord_Composants_base> _lst_Marches_et_Contre_Marches;

        /// <summary>
        /// The third and fourth corners and both stair counts stay 0 after either constructor until
        /// assigned.
        /// </summary>
        private double _X3 = 0;
        private double _Z3 = 0;
        private double _X4 = 0;
        private double _Z4 = 0;
        private int _nb_marches_escalier = 0;
        private int _nb_marches_escalier_2 = 0;

        /// <summary>
        /// Defaults to No_Porte, so a component counts as no door until PorteType is assigned.
        /// </summary>
        private Torlavo.Logiciel_Dessin.Mdl_Plan_FonctionsPublics.C_Type_de_portes _PorteType = Torlavo.Logiciel_Dessin.Mdl_Plan_FonctionsPublics.C_Type_de_portes.No_Porte;
        private int _Orientation = 0; // 0 pour horizontal  1 pour vertical

        private bool _PorteInterieur = false;

        private string _DessinType = "";

        // Génère les points personalisés pour pouvoir avoir un objet 3D par la suite
        public C_Coord_Composants_base(double X1, double Z1, double X2, double Z2, double _epaisseur)
        {
            // Copies both corners as given; the third and fourth corners keep 0.
            _X1 = X1;
            _Z1 = Z1;
            _X2 = X2;
            _Z2 = Z2;
            Epaissseur = _epaisseur;

        }

        // Première conversion des 2 points uniquement
        public C_Coord_Composants_base(Point pt1, Point pt2, int EpaisseurTrait)
        {
            // Negating Y turns screen coordinates, which grow downward, into the upward axis Atan2
            // expects. The angle is that of the direction from pt2 to pt1.
            double Ax = pt1.X;
            double Ay = -pt1.Y;

            double Bx = pt2.X;
            double By = -pt2.Y;

            double angle_rad = Math.Atan2(Ay - By, Ax - Bx); // angle en radian
            float angle_deg1 = Convert.ToSingle((angle_rad * 180) / Math.PI); // on passe de radian à degré
            float decalage_angle1 = 90 - angle_deg1;

            Matrix matrixRotation1 = new Matrix();
            // RotateAt takes degrees and turns every point about the origin (0,0), not about the
            // segment.
            matrixRotation1.RotateAt(decalage_angle1, new Point(0, 0));

            // EpaisseurTrait / 2 is integer division, so a thickness of 5 offsets each side by 2.
            // The left and right offsets are equal and opposite.
            PointF[] points_rotation = new PointF[]
            {
                new PointF(pt1.X - EpaisseurTrait / 2, pt1.Y - 0),
                new PointF(pt1.X + EpaisseurTrait / 2, pt1.Y - 0),
                new PointF(pt2.X - EpaisseurTrait / 2, pt2.Y - 0),
                new PointF(pt2.X + EpaisseurTrait / 2, pt2.Y - 0)
            };
            matrixRotation1.TransformPoints(points_rotation);

            PointF pt1_left = points_rotation[0];
            PointF pt1_right = points_rotation[1];

            PointF pt2_left = points_rotation[2];
            PointF pt2_right = points_rotation[3];

            // Rotation is linear and the offsets cancel, so this average equals the mean rotated X
            // of pt1 and pt2. Both ends share that X.
            _X1 = (pt1_left.X + pt1_right.X + pt2_left.X + pt2_right.X) / 4;
            // pt1.Y / 3 divides integers before widening to double, so Y = 100 gives 33, not
            // 33.33. The Z values use the unrotated Y.
            _Z1 = pt1.Y / 3;
            _X2 = _X1;
            _Z2 = pt2.Y / 3;

        }

        public double X1
        {
            get => _X1;
            set => _X1 = value;
        }

        public double X2
        {
            get => _X2;
            set => _X2 = value;
        }

        public double Z1
        {
            get => _Z1;
            set => _Z1 = value;
        }

        public double Z2
        {
            get => _Z2;
            set => _Z2 = value;
        }

        public double X3
        {
            get => _X3;
            set => _X3 = value;
        }

        public double X4
        {
            get => _X4;
            set => _X4 = value;
        }

        public double Z3
        {
            get => _Z3;
            set => _Z3 = value;
        }

        public double Z4
        {
            get => _Z4;
            set => _Z4 = value;
        }

        /// <summary>
        /// Only the coordinate constructor assigns this; otherwise it reads 0 until a caller sets it.
        /// </summary>
        public double Epaissseur { get; set; }

        public Torlavo.Logiciel_Dessin.Mdl_Plan_FonctionsPublics.C_Type_de_portes PorteType
        {
            get => _PorteType;
            set => _PorteType = value;
        }

        public string dessinType
        {
            get => _DessinType;
            set => _DessinType = value;
        }

        public double Point_supplementaire_portedouble1
        {
            get => _Point_supplementaire_portedouble1;
            set => _Point_supplementaire_portedouble1 = value;
        }

        public double Point_supplementaire_portedouble2
        {
            get => _Point_supplementaire_portedouble2;
            set => _Point_supplementaire_portedouble2 = value;
        }

        public double Bas_Contre_Marche
        {
            get => _bas_contre_marche;
            set => _bas_contre_marche = value;
        }

        public double Haut_Contre_Marche
        {
            get => _haut_contre_marche;
            set => _haut_contre_marche = value;
        }

        public double Haut_marche
        {
            get => _haut_marche;
            set => _haut_marche = value;
        }

        /// <summary>
        /// Supplementary points 3 to 5 are written only through these Set_ methods and read through
        /// the matching read-only properties below. Each starts at 0.
        /// </summary>
        public void Set_Point_supplementaire_3_x(double value)
        {
            _Point_supplementaire_3_x = value;
        }

        public void Set_Point_supplementaire_3_z(double value)
        {
            _Point_supplementaire_3_z = value;
        }

        public void Set_Point_supplementaire_4_x(double value)
        {
            _Point_supplementaire_4_x = value;
        }

        public void Set_Point_supplementaire_4_z(double value)
        {
            _Point_supplementaire_4_z = value;
        }

        public void Set_Point_supplementaire_5_x(double value)
        {
            _Point_supplementaire_5_x = value;
        }

        public void Set_Point_supplementaire_5_z(double value)
        {
            _Point_supplementaire_5_z = value;
        }

        public double Point_Supplementaire_3_X => _Point_supplementaire_3_x;

        public double Point_Supplementaire_3_Z => _Point_supplementaire_3_z;

        public double Point_Supplementaire_4_X => _Point_supplementaire_4_x;

        public double Point_Supplementaire_4_Z => _Point_supplementaire_4_z;

        public double Point_Supplementaire_5_X => _Point_supplementaire_5_x;

        public double Point_Supplementaire_5_Z => _Point_supplementaire_5_z;

        public int Nb_Marches
        {
            get => _nb_marches_escalier;
            set => _nb_marches_escalier = value;
        }

        public int Nb_Marches_2
        {
            get => _nb_marches_escalier_2;
            set => _nb_marches_escalier_2 = value;
        }

        public int Orientation
        {
            get => _Orientation;
            set => _Orientation = value;
        }

        public List<C_Coord_Composants_base> lst_Marches_Et_Contre_Marche()
        {
            return _lst_Marches_et_Contre_Marches;
        }
    }

    /// <summary>
    /// Window upright labels kept as public static fields that are not readonly, so an assignment
    /// anywhere changes the value every reader sees.
    /// </summary>
    internal class C_Type_Montant_Fenetre
    {
        public static string Montant_Fenetre_droite = "Montant Fenêtre droite";
        public static string Montant_Fenetre_Gauche = "Montant Fenêtre Gauche";
        public static string Montant_Fenetre_milieu = "Montant Fenêtre du milieu";
        public static string Montant_Fenetre_Bas = "Montant Fenêtre Bas";
        public static string Montant_Fenetre_Haut = "Montant Fenêtre Haut";
    }

    /// <summary>
    /// Stair piece labels, likewise shared and writable static fields.
    /// </summary>
    internal class C_Type_Composant_Marche
    {
        public static string Marche = "Marches";
        public static string Contre_Marche = "Contre marche";
    }
}
