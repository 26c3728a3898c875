namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// The names of the shape kinds (a shape's Shape_Type_Name is one of them) and the two tool
    /// sets that the program parameters choose between: Register, the drawing tools with their
    /// default parameters, and Link, the tool that links shapes.
    /// </summary>
    partial class C__Sketch_Base_Shape_Names
    {
        public const string Forme_Arc = "Arc";
        public const string Forme_Boussole = "Boussole";
        public const string Forme_Cercle = "Cercle";
        public const string Forme_Escalier = "Escalier";
        public const string Forme_Fenetre = "Fenetre";
        public const string Forme_Fleche = "Fleche";
        public const string Forme_FormeLibre = "FormeLibre";
        public const string Forme_Ligne = "Ligne";
        public const string Forme_LigneCotation = "LigneCotation";
        public const string Forme_MurExt = "MurExt";
        public const string Forme_MurSimple = "MurSimple";
        public const string Forme_Piece_importee = "Piece_importee";
        public const string Forme_Point = "Point";
        public const string Forme_Portes = "Portes";
        public const string Forme_Rayon = "Rayon";
        public const string Forme_Rectangle = "Rectangle";
        public const string Forme_Polygone = "Polygone";
        public const string Forme_Remplissage = "Remplissage";
        public const string Forme_Secteur = "Secteur";
        public const string Forme_Texte = "Texte";
        public const string Forme_Image = "Image";
        /// <summary>Part of the key under which a plan keeps a kind's own default parameters.</summary>
        public const string design_default_parameter = "design_default_parameter";

        public static readonly C__Sketch_Base_Shape_Names Register = new C__Sketch_Base_Shape_Names();
        public static readonly C__Sketch_Base_Shape_Names Link = new C__Sketch_Base_Shape_Names();

        /// <summary>Every kind starts with the default parameter set.</summary>
        public C__Sketch_Base_Shape_Names()
        {
            F_Arc = new C__Sketch_Base_Shape_Parameters();
            F_Boussole = new C__Sketch_Base_Shape_Parameters();
            F_Cercle = new C__Sketch_Base_Shape_Parameters();
            F_Escalier = new C__Sketch_Base_Shape_Parameters();
            F_Fenetre = new C__Sketch_Base_Shape_Parameters();
            F_Fleche = new C__Sketch_Base_Shape_Parameters();
            F_FormeLibre = new C__Sketch_Base_Shape_Parameters();
            F_Ligne = new C__Sketch_Base_Shape_Parameters();
            F_LigneCotation = new C__Sketch_Base_Shape_Parameters();
            F_MurExt = new C__Sketch_Base_Shape_Parameters();
            F_MurSimple = new C__Sketch_Base_Shape_Parameters();
            F_Piece_importee = new C__Sketch_Base_Shape_Parameters();
            F_Point = new C__Sketch_Base_Shape_Parameters();
            F_Portes = new C__Sketch_Base_Shape_Parameters();
            F_Rayon = new C__Sketch_Base_Shape_Parameters();
            F_Rectangle = new C__Sketch_Base_Shape_Parameters();
            F_Polygone = new C__Sketch_Base_Shape_Parameters();
            F_Remplissage = new C__Sketch_Base_Shape_Parameters();
            F_Secteur = new C__Sketch_Base_Shape_Parameters();
            F_Texte = new C__Sketch_Base_Shape_Parameters();
            F_Image = new C__Sketch_Base_Shape_Parameters();
        }
    }
}
