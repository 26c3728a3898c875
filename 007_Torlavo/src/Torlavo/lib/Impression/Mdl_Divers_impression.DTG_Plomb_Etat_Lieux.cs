/*
 * Groups string slots into nested classes of the partial class Mdl_Divers_impression; each nested
 * class holds only public static string fields, with no initializers and no methods. Because the
 * fields are static, every reader shares one value per field, and no instance of any nested class
 * is ever needed. Each field stays null until some code assigns it, so a reader must either handle
 * null or run after that assignment. The fields are neither readonly nor const, so any code in the
 * assembly can overwrite them at any time.
 */
namespace Torlavo.lib.Impression
{
	internal sealed partial class Mdl_Divers_impression
	{
		/// <summary>
		/// Eleven static fields. Col_Designation here is separate storage from
		/// C_DTG98_Colonnes.Col_Designation, so setting one leaves the other unchanged.
		/// </summary>
		internal class C_DTG99_Colonnes
		{
			public static string Col_Type;

			public static string Col_Designation;

			public static string Col_Validite;

			public static string Col_Commentaire;

			public static string Col_EtatRemisOui;

			public static string Col_EtatRemisNon;

			public static string Col_EtatRemis_OuiNon;

			public static string Col_EtatSansObjet;

			public static string Col_EtatInexistant;

			public static string Col_DocumentEtat;

			public static string Col_DemandeLe;
		}

		/// <summary>
		/// Fifteen fields. Col_Commentaire and Col_Photo share their names with fields of other
		/// nested classes but are distinct variables, so each must be qualified by its class.
		/// </summary>
		internal class C_DTG98_Colonnes
		{
			public static string Col_Tableau;

			public static string Col_Designation;

			public static string Col_Nature;

			public static string Col_Localisation;

			public static string Col_R0;

			public static string Col_R1;

			public static string Col_R2;

			public static string Col_R3;

			public static string Col_Inexistant;

			public static string Col_NonVisible;

			public static string Col_Commentaire;

			public static string Col_Chiffrage;

			public static string Col_Travaux;

			public static string Col_Urgence;

			public static string Col_Photo;
		}

		/// <summary>
		/// Eighteen fields, ten of them numbered DtgUrgence1 to DtgUrgence10. Nothing here gathers
		/// these into an array, so code that picks one by number has to name each field explicitly.
		/// </summary>
		internal class C_DTG98_Code_DTG
		{
			public static string DtgRisque0;

			public static string DtgRisque1;

			public static string DtgRisque2;

			public static string DtgRisque3;

			public static string DtgNonVisibles;

			public static string DtgInexistant;

			public static string DtgUrgence1;

			public static string DtgUrgence2;

			public static string DtgUrgence3;

			public static string DtgUrgence4;

			public static string DtgUrgence5;

			public static string DtgUrgence6;

			public static string DtgUrgence7;

			public static string DtgUrgence8;

			public static string DtgUrgence9;

			public static string DtgUrgence10;

			public static string DtgNPAfficherInexistant;

			public static string NPSpliter;
		}

		/// <summary>
		/// Thirteen fields, seven of which are named Col_Lettre followed by a single letter; each
		/// is an independent slot.
		/// </summary>
		internal class C_Rpr99_Colonnes
		{
			public static string Col_Phase;

			public static string Col_Risque;

			public static string Col_Dommage;

			public static string Col_Prevention;

			public static string Col_LettreG;

			public static string Col_LettreD;

			public static string Col_LettreF;

			public static string Col_LettreN;

			public static string Col_LettreP;

			public static string Col_LettreM;

			public static string Col_LettreR;

			public static string Col_Action;

			public static string Col_Photo;
		}

		/// <summary>
		/// Only four fields, all prefixed Col_Sommes_, kept apart from C_Rpr99_Colonnes even though
		/// both belong to the Rpr sets.
		/// </summary>
		internal class C_Rpr98_Colonnes
		{
			public static string Col_Sommes_Lettres;

			public static string Col_Sommes_Niveau;

			public static string Col_Sommes_Risques;

			public static string Col_Sommes_Prevention;
		}

		/// <summary>
		/// Twenty-five fields, the second largest set after C_Eta99_Colonnes. Four of them carry
		/// the Col_UR_ prefix.
		/// </summary>
		internal class C_Pb099_Colonnes
		{
			public static string Col_Num_mesure;

			public static string Col_Piece;

			public static string Col_Repere_plan;

			public static string Col_Num_UD;

			public static string Col_Nom_UD;

			public static string Col_Nom_loc_UD;

			public static string Col_Substrat;

			public static string Col_Revetement_apparent;

			public static string Col_Hauteur;

			public static string Col_Mesure;

			public static string Col_Type_degradation;

			public static string Col_Etat_et_Nature;

			public static string Col_Classement;

			public static string Col_Class_chk;

			public static string Col_Etat_chk;

			public static string Col_Degradation_du_bati;

			public static string Col_Raison_non_mesure;

			public static string Col_Precision_de_la_mesure;

			public static string Col_Nature_degradation;

			public static string Col_Partie_mesuree;

			public static string Col_PourcentDegradation;

			public static string Col_UR_Localisation;

			public static string Col_UR_Observation;

			public static string Col_UR_Mesure;

			public static string Col_UR_Zone;
		}

		/// <summary>
		/// Seven fields whose names start with Pb_99. They are separate from the Pb_98 pair in
		/// C_Pb098_Code_Plomb, so assigning one set does not fill the other.
		/// </summary>
		internal class C_Pb099_Code_Plomb
		{
			public static string Pb_99Positif;

			public static string Pb_99Negatif;

			public static string Pb_99Degrade;

			public static string Pb_99NPsplit;

			public static string Pb_99SansCouleur;

			public static string Pb_99NPAjoutDerLigne;

			public static string Pb_99AfficherParUR;
		}

		/// <summary>
		/// Two fields, Pb_98Positif and Pb_98Labo.
		/// </summary>
		internal class C_Pb098_Code_Plomb
		{
			public static string Pb_98Positif;

			public static string Pb_98Labo;
		}

		/// <summary>
		/// Thirty-three fields. The Col_C, Col_CN, Col_AC and Col_ACN groups each run from 1 to 5,
		/// and several names have an A-prefixed counterpart, such as Col_Etat with Col_AEtat and
		/// Col_Sale with Col_ASale.
		/// </summary>
		internal class C_Eta99_Colonnes
		{
			public static string Col_Localisation;

			public static string Col_PointAVerifier;

			public static string Col_C1;

			public static string Col_C2;

			public static string Col_C3;

			public static string Col_C4;

			public static string Col_C5;

			public static string Col_CN1;

			public static string Col_CN2;

			public static string Col_CN3;

			public static string Col_CN4;

			public static string Col_CN5;

			public static string Col_Etat;

			public static string Col_AC1;

			public static string Col_AC2;

			public static string Col_AC3;

			public static string Col_AC4;

			public static string Col_AC5;

			public static string Col_ACN1;

			public static string Col_ACN2;

			public static string Col_ACN3;

			public static string Col_ACN4;

			public static string Col_ACN5;

			public static string Col_AEtat;

			public static string Col_Commentaire;

			public static string Col_AncienCommentaire;

			public static string Col_Sale;

			public static string Col_ASale;

			public static string Col_Photo;

			public static string Col_Remarque;

			public static string Col_Conclusion;

			public static string Col_PrixTotal;

			public static string Col_PrixDetail;
		}

		/// <summary>
		/// Six fields. Eta_Comparatif5 through Eta_Comparatif9 are five separately named fields
		/// with no shared lookup, so each must be read by its own name.
		/// </summary>
		internal class C_Eta99_Code_EDL
		{
			public static string Eta_MasquerVide;

			public static string Eta_Comparatif5;

			public static string Eta_Comparatif6;

			public static string Eta_Comparatif7;

			public static string Eta_Comparatif8;

			public static string Eta_Comparatif9;
		}
	}
}
