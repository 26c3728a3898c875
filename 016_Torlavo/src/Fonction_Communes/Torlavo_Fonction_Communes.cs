/*
 * Groups shared helpers for plane geometry on System.Drawing.Point, bringing a window to the
 * front, reading and writing class members by name, XML text and DataTable conversion, and a
 * native unzip entry point. As written, each managed method body returns a fixed value without
 * using its arguments: default(Point) (0,0), null, 0, 0.0 or true, and the void methods change
 * nothing, including their ref arguments. The types share no state. Calls reach outside managed
 * code only through the P/Invoke declarations into user32 and bnzlib.dll.
 */
using GemBox.Pdf;
using GemBox.Pdf.Content;
using GemBox.Pdf.Annotations;
using GemBox.Pdf.Objects;
using GemBox.Pdf.Security;

using Torlavo.ClassesCommunes;
using Torlavo.Fonction_Communes;
using Torlavo.Theme;
using Torlavo.Types_personnalises;
using Torlavo.Form_acceil.UserControl;
using Torlavo.Form_DPE.Classe;
using Torlavo.Form_DPE.Global;
using Torlavo.Import_Fichier;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Web.WebView2.WinForms;
using Serilog;

using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Data;
using System.Diagnostics.Eventing.Reader;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.IO.Compression;
using System.Management;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.AccessControl;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using System.Windows.Forms.VisualStyles;
using System.Xml.Serialization;

namespace Torlavo.Fonction_Communes
{
	/// <summary>
	/// Plain holder for two doubles with no constructor, so a new instance starts with both fields
	/// at 0.0; the geometry method that declares it as its return type returns null, so a caller
	/// must check for null before reading drt_a or drt_b.
	/// </summary>
	public class C_Coeff_droites
	{
		public double drt_a;

		public double drt_b;
	}

	/// <summary>
	/// StandardModule lets Visual Basic callers use these members without the class name; C#
	/// callers still write Mdl_Fonction_Mathematiques.Member.
	/// </summary>
	[StandardModule]
	public sealed class Mdl_Fonction_Mathematiques
	{
		/// <summary>
		/// _return_opposite_point defaults to false, so two-point calls are valid; the result is
		/// default(Point), X=0 and Y=0, whichever flag is passed.
		/// </summary>
		public static Point Get_Third_Point_From_Line(Point _p_p1, Point _p_p2, double _p_distance, bool _return_opposite_point = false)
		{
			return default(Point);
		}

		/// <summary>
		/// Returns null for any pair of points, including two identical points.
		/// </summary>
		public static C_Coeff_droites Geometrie_Determiner_Vecteur_directeur_droite_a_partie_de_2_points(Point pt1_droite1, Point pt2_droite1)
		{
			return null;
		}

		/// <summary>
		/// The flag parameter has no default and must always be supplied; the result is the point
		/// (0,0) in every case.
		/// </summary>
		public static Point Geometrie_Determiner_Pt_intersection_de_2_droites_definies_par_4_points(Point pt1_droite1, Point pt2_droite1, Point pt1_droite2, Point pt2_droite2, bool ne_pas_ajouter_les_point_qui_ne_sont_pas_entre_les_points)
		{
			return default(Point);
		}

		public static List<Point> GetPolygonFromTwoPoints(Point p1, Point p2, int margin)
		{
			return null;
		}

		/// <summary>
		/// Both length helpers return the int 0, so comparing two segment lengths from them always
		/// gives equality.
		/// </summary>
		public static int Longeur_Segment_int_NotNorm(Point pt1, Point pt2)
		{
			return 0;
		}

		public static int Longeur_Segment_int(Point pt1, Point pt2)
		{
			return 0;
		}

		/// <summary>
		/// Returns 0.0 for every pair, so a sum of segment lengths built from it stays 0.0.
		/// </summary>
		public static double Longeur_Segment_dbl(Point pt1, Point pt2)
		{
			return 0.0;
		}

		public static double Segment_Direction_dbl(Point pt1, Point pt2)
		{
			return 0.0;
		}

		public static Point Point_projete_sur_une_droite(Point pt_a_projeter, Point pt1_droite, Point pt2_droite)
		{
			return default(Point);
		}

		/// <summary>
		/// Both angle conversions return 0.0, so converting a value to radians and back yields 0.0
		/// rather than the starting value.
		/// </summary>
		public static double Radians_To_Degrees(double p_RadiansValue)
		{
			return 0.0;
		}

		public static double Degrees_To_Radians(double p_DegreeValue)
		{
			return 0.0;
		}

		public static double Calculer_Angle_ABC_Radient(Point PointA, Point PointB, Point PointC)
		{
			return 0.0;
		}

		/// <summary>
		/// Returns null instead of a list, so iterating the result without a null check throws
		/// NullReferenceException.
		/// </summary>
		public static List<Point> Math_Polygone_from_Arcs_ou_Secteurs_Pie(bool Is_Secteur, Point _centre, double _rayon, double StartAngle, double Ampliture_angle, double _epaisseur, int Step_degre)
		{
			return null;
		}

		public static Point Math_Polygone_from_Cercle(Point Centre, double Rayon, double Angle_degre)
		{
			return default(Point);
		}

		public static double Math_Aire_Portion_de_Cercle_FAUX(double Cote_a, double Cote_b, double Cote_c)
		{
			return 0.0;
		}

		public static double Math_Aire_Portion_de_Cercle_par_3_points_arc_sens_horaire(Point Point_Debut, Point Point_Fin, Point Pt3_du_cercle, double _Echelle)
		{
			return 0.0;
		}

		public static Point Math_Centre_Cercle_Passant_par_3_Points(Point pt1, Point pt2, Point pt3)
		{
			return default(Point);
		}

		/// <summary>
		/// Private helper that reports true for any three points.
		/// </summary>
		private static bool Math_Centre_Cercle_Passant_par_3_Points_IsPerpendicular(Point pt1, Point pt2, Point pt3)
		{
			return true;
		}

		private static Point Math_Centre_Cercle_Passant_par_3_Points_CalcCircle(Point pt1, Point pt2, Point pt3)
		{
			return default(Point);
		}

		/// <summary>
		/// Returns 0.0 for any a, for example 3.0 gives 0.0.
		/// </summary>
		public static double Math_Carre(double a)
		{
			return 0.0;
		}

		public static double Calculer_SurfaceTriangle(double TCote1, double TCote2, double TCote3)
		{
			return 0.0;
		}

		public static double Math_Arccos(double x)
		{
			return 0.0;
		}

		public static Point Math_Calculer_Point_Entre_Deux_Points(Point pt1, Point pt2, double longeur_depuis_le_point_1)
		{
			return default(Point);
		}

		/// <summary>
		/// Returns null for any nbPoints, including 0 or negative counts.
		/// </summary>
		public static List<Point> Math_Lister_PointsIntermerdiaires_Entre_Deux_Points(Point pt1, Point pt2, int nbPoints)
		{
			return null;
		}

		public static List<Point> Transformer_Ligne_en_polygone(Point _Pt1, Point _Pt2, double Epaisseur)
		{
			return null;
		}

		public static double Math_Arc_StartAngle_From_Centre_et_2points(Point Point_Centre, Point Point_Debut, Point Point_Fin)
		{
			return 0.0;
		}

		public static double Math_Arc_SweepAngle_From_Centre_et_2points(Point Point_Centre, Point Point_Debut, Point Point_Fin)
		{
			return 0.0;
		}
	}

	/// <summary>
	/// StandardModule module holding the user32 imports; the imports are private, so only this
	/// class can call them.
	/// </summary>
	[StandardModule]
	public sealed class Mdl_Operation_Systeme_User32dll
	{
		/// <summary>
		/// SetLastError = true keeps the Win32 error code so it can be read with
		/// Marshal.GetLastWin32Error right after the call; ExactSpelling stops the runtime from
		/// adding an A or W suffix to the entry name.
		/// </summary>
		[DllImport("user32", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		private static extern long SetForegroundWindow(IntPtr hwnd);

		/// <summary>
		/// EntryPoint names the ANSI FindWindowA export directly, which ExactSpelling requires;
		/// VBByRefStr passes each string by reference as an ANSI buffer and copies any change back
		/// into the caller's variable.
		/// </summary>
		[DllImport("user32", EntryPoint = "FindWindowA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		private static extern IntPtr FindWindow([MarshalAs(UnmanagedType.VBByRefStr)] ref string lpClassName, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpWindowName);

		/// <summary>
		/// Has an empty body, so calling it with any process name leaves window focus unchanged.
		/// </summary>
		public static void SetForegroundWindow_ActivatePrevInstance(string Process_Name)
		{
		}
	}

	[StandardModule]
	public sealed class Mdl_ManipulationClasse
	{
		/// <summary>
		/// Obj and Valeur are ref parameters, so callers must pass assignable variables; the empty
		/// body leaves both unchanged.
		/// </summary>
		public static void Affecter_ValeurDansMembreClasse(ref object Obj, Type ObjType, string NomMembre, ref object Valeur)
		{
		}

		/// <summary>
		/// Returns null for any member name, so callers concatenating the result get an empty
		/// contribution in string concatenation.
		/// </summary>
		public static string Recuperer_ValeurStringFromMembreClasse(ref object Obj, Type ObjType, string NomMembre)
		{
			return null;
		}

		public static string Add_ProtectionCdata(string _champs)
		{
			return null;
		}
	}

	/// <summary>
	/// Not a StandardModule, so the extern must be called as C_bnZip.bnUnzipFile; bnzlib.dll has to
	/// be resolvable when the first call is made or a DllNotFoundException is thrown.
	/// </summary>
	public sealed class C_bnZip
	{
		/// <summary>
		/// Both paths go through VBByRefStr as ANSI buffers by reference, so they must be string
		/// variables and any native change is copied back; the int result comes straight from the
		/// native function.
		/// </summary>
		[DllImport("bnzlib.dll", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		public static extern int bnUnzipFile([MarshalAs(UnmanagedType.VBByRefStr)] ref string sSrc, [MarshalAs(UnmanagedType.VBByRefStr)] ref string sDst);
	}
}
namespace Torlavo.Fonction_Communes
{
	/// <summary>
	/// The three backing fields are never read or written by the properties, so they keep their
	/// null default.
	/// </summary>
	public class C_XML_Node
	{
		private string _Name;

		private string _Parametres;

		private string _Contenu;

		public string Name
		{
			// Returns null whatever value was set, so setting Name and reading it back gives null;
			// Parametres and Contenu behave the same way.
			get
			{
				return null;
			}
			// The setter discards the assigned value.
			set
			{
			}
		}

		public string Parametres
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Contenu
		{
			get
			{
				return null;
			}
			set
			{
			}
		}
	}

	[StandardModule]
	public sealed class Mdl_Fonction_XML
	{
		/// <summary>
		/// The ref string is left as passed, whatever the XML text and tag name are.
		/// </summary>
		public static void Import_XML_traitement_Update_isoler_si_present(ref string Varriable_parametre, string Xml_Texte, string Nom_Balise)
		{
		}

		public static string Import_XML_traitement_isoler_case_not_sensitive(string champs_complet, string variable_a_extraire)
		{
			return null;
		}

		public static string Import_XML_traitement_isoler(string champs_complet, string variable_a_extraire)
		{
			return null;
		}

		public static string Import_XML_traitement_isoler_RegExp(string champs_complet, string variable_a_extraire)
		{
			return null;
		}

		public static string Tester_differences_dans_xml(string XML_origine, string XML_modifie, string Champ_a_tester)
		{
			return null;
		}

		public static List<string> Liste_des_balises_dans_XML(string _XML_origine)
		{
			return null;
		}

		public static List<string> Import_XML_traitement_isoler_array(string champs_complet, string variable_a_extraire)
		{
			return null;
		}

		/// <summary>
		/// Returns null even when the list holds a node whose key matches clef_champ.
		/// </summary>
		public static C_XML_Node Import_XML_selectionner_1er_elt(List<C_XML_Node> _XML_C_XML_Node, string clef_champ)
		{
			return null;
		}

		public static List<C_XML_Node> Import_XML_traitement_to_array(string _XML_origine)
		{
			return null;
		}

		/// <summary>
		/// This overload takes a Control in place of a field name and a value; the optional spacing
		/// and line-break flags default to no indent and no breaks.
		/// </summary>
		public static string Import_XML_traitement_remplacer(string champs_complet, Control _composant, int nb_espaces = 0, bool retour_ligne = false, bool retour_ligne_dans_la_balise = false)
		{
			return null;
		}

		public static string Import_XML_traitement_remplacer(string champs_complet, string nom_champ_a_remplacer, string donnee_a_ajouter, int nb_espaces = 0, bool retour_ligne = false, bool retour_ligne_dans_la_balise = false)
		{
			return null;
		}

		public static string Import_XML_traitement_supprimer_balise(string champs_complet, string nom_champ_a_remplacer, bool Is_Multiples_champs = false)
		{
			return null;
		}

		public static string Import_XML_traitement_nettoyage(string champs_complet)
		{
			return null;
		}

		public static string Import_XML_traitement_nettoyage_vers_XML(string champs_complet)
		{
			return null;
		}

		/// <summary>
		/// liste_balises_a_exclure defaults to null and Detrompeur_champs to the empty string, so
		/// callers may omit both.
		/// </summary>
		public static string Import_XML_traitement_conversion_classe_en_XML(string _Champs_XML_source, object variable_donnees_class_a_lister, Type classType, int nb_espaces = 0, bool retour_ligne = false, bool retour_ligne_dans_la_balise = false, string[] liste_balises_a_exclure = null, string Detrompeur_champs = "", bool Supprimer_champs_vides = false)
		{
			return null;
		}

		public static object Lire_dans_element_de_classe(object variable_donnees_class_a_lister, Type classType, PropertyInfo prop)
		{
			return null;
		}

		public static object Import_XML_traitement_conversion_XML_en_classe(string Champs_XML, object variable_donnees_class_a_lister, Type classType)
		{
			return null;
		}

		public static object Definir_information_depuis_ligne(object variable_donnees_class_a_lister, int ligne_a_traiter, DataTable tableau_source, Type classType)
		{
			return null;
		}

		public static object Enregistrer_dans_element_de_classe(object variable_donnees_class_a_lister, Type classType, PropertyInfo prop, string valeur_a_transformer)
		{
			return null;
		}

		public static object Enregistrer_une_class_XML_Officiel_inverse(string chemin, string pwd_non_utilise, bool crypter, Type classType, bool Erase_XML_toujours_oui_actuellement)
		{
			return null;
		}

		public static string Enregistrer_une_class_XML_Officiel(string chemin, string pwd_non_utilise, bool crypter, object variable_donnees_class, Type classType, bool Erase_XML_toujours_oui_actuellement)
		{
			return null;
		}

		public static string Enregistrer_une_class_XML_Officiel_tr(string pwd, bool crypter, object variable_donnees_class, Type classType, bool Erase_XML_toujours_oui_actuellement)
		{
			return null;
		}

		public static void Enregistrer_une_class_XML(string chemin, string NomBase, string Nomtable, string pwd_non_utilise, object variable_donnees_class, int nb_lignes_donnees_class, Type classType, bool Updade_lignes_non_utilise, bool Insert_lignes_non_utilise, bool Erase_table, string Condition_Update_non_utilise = "", string condition_Erase_non_utilise = "")
		{
		}

		/// <summary>
		/// Returns true for any object and type, including null.
		/// </summary>
		public static bool Verifier_si_tableau(object variable_donnees_class, Type classType)
		{
			return true;
		}

		/// <summary>
		/// _label_avancement is an optional ref parameter: Visual Basic callers may omit it, but C#
		/// callers must pass a Control variable by ref. The method returns true.
		/// </summary>
		public static bool Fn_XML_Globales_Enregistrer_une_class_en_XML(string repertoire_base, string NomBase, string Nomtable, string pwd_non_utilise, object variable_donnees_class, int nb_lignes_donnees_class, Type classType, bool Updade_lignes_non_utilise, bool Insert_lignes_non_utilise, bool Erase_table, [Optional] [DefaultParameterValue("")] string Condition_Update_non_utilise, [Optional] [DefaultParameterValue("")] string condition_Erase_non_utilise, [Optional] [DefaultParameterValue("")] string _Champ_IdABannir_non_utilise, [Optional] [DefaultParameterValue(null)] ref Control _label_avancement, bool avec_message_erreur = false, string _encodage = "", bool Supprimer_champs_vides = false)
		{
			return true;
		}

		public static string Fn_XML_Globales_Enregistrer_une_class_en_XML_String(string Fichier_XML_Complet_Source, string Donnes_deja_prensente_dans_Balise, string Nomtable, object variable_donnees_class, int nb_lignes_donnees_class, Type classType, bool Supprimer_champs_vides = false)
		{
			return null;
		}

		/// <summary>
		/// Supprimer_fichier_si_vide defaults to true, unlike the other flags, which default to
		/// false; the result is true in every case.
		/// </summary>
		public static bool Fn_XML_Globales_Enregistrer_une_class_en_CSVXML(string repertoire_base, string NomBase, string Nomtable, string pwd_non_utilise, object variable_donnees_class, int nb_lignes_donnees_class, Type classType, bool Supprimer_fichier_si_vide = true, string _encodage = "", string _balise_ligne = "", string _balise_colonne = "", bool _supprimer_lignes_vides = false)
		{
			return true;
		}

		public static DataTable Fn_XML_Globales_Enregistrer_DTGV_en_DataTable(DataGridView DTGV, string Nom_Table, bool AjouterInfoWidth)
		{
			return null;
		}

		public static string Import_XML_traitement_conversion_dataTable_en_XML(DataTable variable_donnees_class_a_lister, int nb_espaces = 0, bool retour_ligne = false, bool retour_ligne_dans_la_balise = false, string[] liste_balises_a_exclure = null, string Detrompeur_champs = "")
		{
			return null;
		}

		/// <summary>
		/// Private per-row helper for the DataTable-to-XML conversion; it returns null for any row
		/// index.
		/// </summary>
		private static string Import_XML_traitement_conversion_ligne_dataTable_en_XML(int _ligne_a_traiter, DataTable variable_donnees_class_a_lister, int nb_espaces = 0, bool retour_ligne = false, bool retour_ligne_dans_la_balise = false, string[] liste_balises_a_exclure = null, string Detrompeur_champs = "")
		{
			return null;
		}

		/// <summary>
		/// Returns null, so callers must check the result before reading Rows or Columns.
		/// </summary>
		public static DataTable Import_XML_traitement_conversion_XML_en_dataTable(string _xml_table, string Detrompeur_champs = "")
		{
			return null;
		}
	}
}
