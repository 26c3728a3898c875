/*
 * Holds, as static fields, the shared state of a WPF 3D view: two vertical bounds, material
 * colors, three lights, a camera and a timer, movement flags, lists of wall, window, door and
 * stair components, their meshes, scene extents and text buffers for vertex positions. No methods
 * appear here, so each field keeps its initializer or default value until other code assigns it.
 * Every field is static, so one copy is shared by all callers in the process.
 */
using System.Collections.Generic;
using System.Windows.Media.Media3D;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Viewer3D;

[StandardModule]
internal static class Mdl_Visualisation3D
{
	/// <summary>
	/// Sol and Plafond are symmetric about zero, so the span between them is 0.5 - (-0.5) = 1.0.
	/// </summary>
	internal static double Sol = -0.5;

	internal static double Plafond = 0.5;

	/// <summary>
	/// Lst_Textures has no initializer and stays null until assigned, unlike Lst_Textures_Synthese,
	/// which starts as an empty list; iterating it first throws.
	/// </summary>
	internal static List<MeshGeometry3D> Lst_Textures;

	internal static List<MeshGeometry3D> Lst_Textures_Synthese = new List<MeshGeometry3D>();

	/// <summary>
	/// These colors are mutable static fields, not constants, so reassigning one changes it for
	/// every later reader.
	/// </summary>
	internal static System.Windows.Media.Color _couleur_fond = System.Windows.Media.Colors.Lavender;

	internal static System.Windows.Media.Color _couleur_mur = System.Windows.Media.Colors.AliceBlue;

	internal static System.Windows.Media.Color _couleur_porte = System.Windows.Media.Colors.Brown;

	internal static System.Windows.Media.Color _couleur_sol = System.Windows.Media.Colors.Gray;

	internal static System.Windows.Media.Color _couleur_montant = System.Windows.Media.Colors.SandyBrown;

	internal static System.Windows.Media.Color _couleur_vitre = System.Windows.Media.Colors.White;

	internal static System.Windows.Media.Color _couleur_escalier = System.Windows.Media.Colors.SaddleBrown;

	/// <summary>
	/// Viewer3D_image and myViewPort3D are public and start null.
	/// </summary>
	public static System.Drawing.Bitmap Viewer3D_image;

	public static System.Windows.Controls.Viewport3D myViewPort3D;

	private static Torlavo.Logiciel_Dessin.C_Sketch_Layer _plan_calque;

	private static Torlavo.Logiciel_Dessin.C_Sketch_Properties _C_Sketch_Properties;

	private static Vue vueActive;

	/// <summary>
	/// Each light is a separate instance built once, when the type is initialized.
	/// </summary>
	private static DirectionalLight Eclairage = new DirectionalLight();

	private static DirectionalLight Eclairage_camera = new DirectionalLight();

	private static DirectionalLight Eclairage_Sol = new DirectionalLight();

	private static double WWidth = 0.04;

	private static PerspectiveCamera newpcam = new PerspectiveCamera();

	/// <summary>
	/// The timer has no initializer and is null until created.
	/// </summary>
	private static System.Windows.Threading.DispatcherTimer timer;

	/// <summary>
	/// An enum field defaults to 0, which here is Tristate.None, so FMove, LMove and UMove all
	/// start at None.
	/// </summary>
	private static Tristate FMove;

	private static Tristate LMove;

	private static Tristate UMove;

	private static double Steps = 1.0;

	private static C_Sprite Location_Sprite;

	/// <summary>
	/// These lists start empty, so Add needs no null check. Being static, their contents persist
	/// between uses unless cleared.
	/// </summary>
	private static List<C_Coord_Composants_base> lst_mur = new List<C_Coord_Composants_base>();

	private static List<Torlavo.Logiciel_Dessin.C_Shape_Window> lst_trous_Fenetres = new List<Torlavo.Logiciel_Dessin.C_Shape_Window>();

	private static List<C_Coord_Composants_base> lst_mur_optimise = new List<C_Coord_Composants_base>();

	/// <summary>
	/// Each inner list is one outline of integer System.Drawing.Point values. lst_mursCarrez adds
	/// one more level, holding groups of such outlines.
	/// </summary>
	private static List<List<System.Drawing.Point>> lst_planchers = new List<List<System.Drawing.Point>>();

	private static List<List<System.Drawing.Point>> lst_piecesInterieures = new List<List<System.Drawing.Point>>();

	private static List<List<List<System.Drawing.Point>>> lst_mursCarrez = new List<List<List<System.Drawing.Point>>>();

	private static List<C_Coord_Composants_base> lst_Fenetre = new List<C_Coord_Composants_base>();

	private static List<C_Coord_Composants_base> lst_Montant_fentetres = new List<C_Coord_Composants_base>();

	private static List<C_Coord_Composants_base> lst_Escalier = new List<C_Coord_Composants_base>();

	private static List<C_Coord_Composants_base> lst_Porte = new List<C_Coord_Composants_base>();

	private static List<C_Coord_Composants_base> lst_Porte_double_Optimise = new List<C_Coord_Composants_base>();

	private static List<C_Coord_Composants_base> lst_Arrondis = new List<C_Coord_Composants_base>();

	/// <summary>
	/// Every mesh field starts null until assigned.
	/// </summary>
	private static MeshGeometry3D Texture_Fond;

	private static MeshGeometry3D Texture_Fenetre;

	private static MeshGeometry3D Texture_Sol;

	private static MeshGeometry3D Texture_Plafond;

	private static MeshGeometry3D Texture_Mur;

	private static MeshGeometry3D Texture_Plancher;

	private static MeshGeometry3D Texture_Escalier;

	private static MeshGeometry3D Texture_porte_D;

	private static MeshGeometry3D Texture_porte_G;

	private static MeshGeometry3D Texture_porte_Double;

	private static MeshGeometry3D Texture_porte_Coulissantes;

	private static MeshGeometry3D Texture_porte_Coulissantes_Double;

	private static MeshGeometry3D Texture_porte_Garage;

	private static MeshGeometry3D Texture_Montant_fentetres;

	/// <summary>
	/// Only one group, geometry model and visual exist, shared by all users of this module.
	/// </summary>
	private static Model3DGroup myModel3DGroup = new Model3DGroup();

	private static GeometryModel3D myGeometryModel = new GeometryModel3D();

	private static ModelVisual3D myModelVisual3D = new ModelVisual3D();

	/// <summary>
	/// The extents default to 0.0 until computed.
	/// </summary>
	private static double Xmin;

	private static double Xmax;

	private static double Zmin;

	private static double Zmax;

	/// <summary>
	/// mode_CPP defaults to false.
	/// </summary>
	private static bool mode_CPP;

	/// <summary>
	/// The buffers start as empty strings rather than null, so reading Length or appending needs no
	/// null guard.
	/// </summary>
	private static string VertexBufferPositions_Txt = "";

	private static string VertexSolPositions_Txt = "";

	private static string VertexMursCarrezPositions_Txt = "";

	private static string VertexMursPositions_Txt = "";

	private static string VertexFenetresPositions_Txt = "";

	private static string VertexVitragesPositions_Txt = "";

	private static string VertexPortesPositions_Txt = "";

	private static string VertexPortesFenetresPositions_Txt = "";

	private static string VertexPortesCoulissantesPositions_Txt = "";

	private static string VertexEscaliersPositions_Txt = "";

	private static string VertexPiliersPositions_Txt = "";

	/// <summary>
	/// The values run from 0 to 8, so an unassigned Vue field such as vueActive reads as Arriere.
	/// </summary>
	private enum Vue
	{
		Arriere,
		Face,
		Gauche,
		Droite,
		Dessus,
		Perspective,
		Perspective2,
		Perspective3,
		Perspective4
	}

	/// <summary>
	/// The explicit values let a cast to int give the sign directly: with Steps = 1.0,
	/// (int)Tristate.Neg * Steps gives -1.0, and None gives 0.
	/// </summary>
	private enum Tristate
	{
		Neg = -1,
		None = 0,
		Pos = 1
	}

	/// <summary>
	/// The values run from 0 to 3, starting at Horizontale.
	/// </summary>
	private enum Orientation
	{
		Horizontale,
		Verticale,
		GaucheDroite,
		DroitGauche
	}
}
