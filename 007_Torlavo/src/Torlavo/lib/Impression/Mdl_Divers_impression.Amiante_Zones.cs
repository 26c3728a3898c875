#pragma warning disable 

namespace Torlavo.lib.Impression
{
	internal sealed partial class Mdl_Divers_impression
	{
		internal partial class C_AMZ99_Code_Amiamte
		{
			/// <summary>
			/// Runs once, before the first access to any static member of C_AMZ99_Code_Amiamte, so
			/// each field listed here reads as the empty string rather than null until other code
			/// assigns it.
			/// </summary>
			static C_AMZ99_Code_Amiamte()
			{
				// The first group, with the Re suffix, runs from 01 to 13 without gaps, so a
				// caller that builds the field name from a number can count on each of those
				// values existing.
				AmZdeListeRe01 = "";
				AmZdeListeRe02 = "";
				AmZdeListeRe03 = "";
				AmZdeListeRe04 = "";
				AmZdeListeRe05 = "";
				AmZdeListeRe06 = "";
				AmZdeListeRe07 = "";
				AmZdeListeRe08 = "";
				AmZdeListeRe09 = "";
				AmZdeListeRe10 = "";
				AmZdeListeRe11 = "";
				AmZdeListeRe12 = "";
				AmZdeListeRe13 = "";
				// The Fer group runs from 01 to 16 without gaps.
				AmZdeListeFer01 = "";
				AmZdeListeFer02 = "";
				AmZdeListeFer03 = "";
				AmZdeListeFer04 = "";
				AmZdeListeFer05 = "";
				AmZdeListeFer06 = "";
				AmZdeListeFer07 = "";
				AmZdeListeFer08 = "";
				AmZdeListeFer09 = "";
				AmZdeListeFer10 = "";
				AmZdeListeFer11 = "";
				AmZdeListeFer12 = "";
				AmZdeListeFer13 = "";
				AmZdeListeFer14 = "";
				AmZdeListeFer15 = "";
				AmZdeListeFer16 = "";
				// The EQ suffixes are not a simple sequence: they take the values 11 to 13, 21,
				// 22, 31 to 33, 41 and 51 to 54, and are reset exactly as listed.
				AmZdeListeEQ11 = "";
				AmZdeListeEQ12 = "";
				AmZdeListeEQ13 = "";
				AmZdeListeEQ21 = "";
				AmZdeListeEQ22 = "";
				AmZdeListeEQ31 = "";
				AmZdeListeEQ32 = "";
				AmZdeListeEQ33 = "";
				AmZdeListeEQ41 = "";
				AmZdeListeEQ51 = "";
				AmZdeListeEQ52 = "";
				AmZdeListeEQ53 = "";
				AmZdeListeEQ54 = "";
				// Nav runs from 01 to 18 and NavN from 01 to 08, each without gaps.
				AmZdeListeNav01 = "";
				AmZdeListeNav02 = "";
				AmZdeListeNav03 = "";
				AmZdeListeNav04 = "";
				AmZdeListeNav05 = "";
				AmZdeListeNav06 = "";
				AmZdeListeNav07 = "";
				AmZdeListeNav08 = "";
				AmZdeListeNav09 = "";
				AmZdeListeNav10 = "";
				AmZdeListeNav11 = "";
				AmZdeListeNav12 = "";
				AmZdeListeNav13 = "";
				AmZdeListeNav14 = "";
				AmZdeListeNav15 = "";
				AmZdeListeNav16 = "";
				AmZdeListeNav17 = "";
				AmZdeListeNav18 = "";
				AmZdeListeNavN01 = "";
				AmZdeListeNavN02 = "";
				AmZdeListeNavN03 = "";
				AmZdeListeNavN04 = "";
				AmZdeListeNavN05 = "";
				AmZdeListeNavN06 = "";
				AmZdeListeNavN07 = "";
				AmZdeListeNavN08 = "";
				// The unprefixed group holds 01 to 10 and then 20 further down, with nothing
				// between them.
				AmZdeListe01 = "";
				AmZdeListe02 = "";
				AmZdeListe03 = "";
				AmZdeListe04 = "";
				AmZdeListe05 = "";
				AmZdeListe06 = "";
				AmZdeListe07 = "";
				AmZdeListe08 = "";
				AmZdeListe09 = "";
				AmZdeListe10 = "";
				// The Aero suffixes skip many numbers (21, 23, 25 and so on up to 94), so only the
				// suffixes written here exist as fields.
				AmZdeListeAero21 = "";
				AmZdeListeAero23 = "";
				AmZdeListeAero25 = "";
				AmZdeListeAero27 = "";
				AmZdeListeAero28 = "";
				AmZdeListeAero29 = "";
				AmZdeListeAero30 = "";
				AmZdeListeAero32 = "";
				AmZdeListeAero34 = "";
				AmZdeListeAero40 = "";
				AmZdeListeAero49 = "";
				AmZdeListeAero54 = "";
				AmZdeListeAero56 = "";
				AmZdeListeAero61 = "";
				AmZdeListeAero62 = "";
				AmZdeListeAero63 = "";
				AmZdeListeAero71 = "";
				AmZdeListeAero72 = "";
				AmZdeListeAero73 = "";
				AmZdeListeAero75 = "";
				AmZdeListeAero76 = "";
				AmZdeListeAero78 = "";
				AmZdeListeAero79 = "";
				AmZdeListeAero80 = "";
				AmZdeListeAero81 = "";
				AmZdeListeAero83 = "";
				AmZdeListeAero92 = "";
				AmZdeListeAero94 = "";
				AmZdeListe20 = "";
				// The remaining fields are not numbered and are reset in the same single pass.
				AmZdeHorsListe = "";
				AmZ_99AA = "";
				AmZ_99PA = "";
				AmZ_99SA = "";
				AmZSimplifierEntete = "";
				AmZNPSpliter = "";
			}

			/// <summary>
			/// Empty, because all the state is static: creating an instance changes no value.
			/// </summary>
			public C_AMZ99_Code_Amiamte()
			{
			}
		}

		/// <summary>
		/// Unlike the class above, this class both declares and empties its fields in this file, so
		/// each name has a declaration with a matching reset in the static constructor.
		/// </summary>
		internal class C_AMZ99_Colonnes
		{
			/// <summary>
			/// Shares its name with a field of C_AMZ98_Colonnes, but the two are separate static
			/// fields, and writing one leaves the other unchanged.
			/// </summary>
			public static string Col_Photo;

			public static string Col_Composant_Partie;

			public static string Col_Composant;

			public static string Col_SecondePartie_Composant;

			public static string Col_Partie;

			public static string Col_Sondage;

			public static string Col_NumeroSondage;

			public static string Col_NumeroPiece;

			public static string Col_SimpleDescription;

			public static string Col_PrvltDescription;

			public static string Col_Croquis;

			public static string Col_Description;

			public static string Col_Description_Amz99;

			public static string Col_Description_et_surface;

			public static string Col_Com_Description;

			public static string Col_Local;

			public static string Col_PieceLocal;

			public static string Col_EtageLocal;

			public static string Col_Increment;

			public static string Col_Justif;

			public static string Col_Result_Justif;

			public static string Col_Descript_Justif;

			public static string Col_Descript_Ope_Labo;

			public static string Col_EtatDegrad_Simple;

			public static string Col_EtatDegrad_Complet;

			public static string Col_EtatDegrad_MesureComp;

			public static string Col_EtatDegrad_et_MesureComp;

			public static string Col_DateRapport;

			public static string Col_SSDbl_ImagePhoto;

			public static string Col_PrelevementPhoto;

			public static string Col_MatPrelvtPhoto;

			public static string Col_IdPrelevement;

			public static string Col_IdMateriau;

			public static string Col_Zone;

			public static string Col_Type_zone;

			public static string Col_ListeCSP;

			public static string Col_NumPrelevement;

			public static string Col_NumDescriptionPrelevement;

			public static string Col_PrelevPresence;

			public static string Col_Commentaires;

			public static string Col_Resultats;

			public static string Col_TypeMission;

			public static string Col_Alerte1;

			public static string Col_PrelevementComLabo;

			public static string Col_PrelevementComPrvlt;

			public static string Col_DateMateriau;

			public static string Col_DossierMateriau;

			public static string Col_MesureEmp;

			public static string Col_SurfaceUMateriau;

			public static string Col_SurfaceMateriau;

			public static string Col_Quantification;

			public static string Col_SurfacePiece;

			public static string Col_SurfaceUPiece;

			public static string Col_Surface_MatEtUnite;

			public static string Col_Surface_PieceEtUnite;

			/// <summary>
			/// Triggered by the first read or write of any Col_ field in this class, so a caller
			/// that assigns a value before reading still sees its own value afterwards and never a
			/// later reset.
			/// </summary>
			static C_AMZ99_Colonnes()
			{
				// Each field declared above gets exactly one assignment here, so none of them can
				// be read as null before other code sets it.
				Col_Photo = "";
				Col_Composant_Partie = "";
				Col_Composant = "";
				Col_SecondePartie_Composant = "";
				Col_Partie = "";
				Col_Sondage = "";
				Col_NumeroSondage = "";
				Col_NumeroPiece = "";
				Col_SimpleDescription = "";
				Col_PrvltDescription = "";
				Col_Croquis = "";
				Col_Description = "";
				Col_Description_Amz99 = "";
				Col_Description_et_surface = "";
				Col_Com_Description = "";
				Col_Local = "";
				Col_PieceLocal = "";
				Col_EtageLocal = "";
				Col_Increment = "";
				Col_Justif = "";
				Col_Result_Justif = "";
				Col_Descript_Justif = "";
				Col_Descript_Ope_Labo = "";
				Col_EtatDegrad_Simple = "";
				Col_EtatDegrad_Complet = "";
				Col_EtatDegrad_MesureComp = "";
				Col_EtatDegrad_et_MesureComp = "";
				Col_DateRapport = "";
				Col_SSDbl_ImagePhoto = "";
				Col_PrelevementPhoto = "";
				Col_MatPrelvtPhoto = "";
				Col_IdPrelevement = "";
				Col_IdMateriau = "";
				Col_Zone = "";
				Col_Type_zone = "";
				Col_ListeCSP = "";
				Col_NumPrelevement = "";
				Col_NumDescriptionPrelevement = "";
				Col_PrelevPresence = "";
				Col_Commentaires = "";
				Col_Resultats = "";
				Col_TypeMission = "";
				Col_Alerte1 = "";
				Col_PrelevementComLabo = "";
				Col_PrelevementComPrvlt = "";
				Col_DateMateriau = "";
				Col_DossierMateriau = "";
				Col_MesureEmp = "";
				Col_SurfaceUMateriau = "";
				Col_SurfaceMateriau = "";
				Col_Quantification = "";
				Col_SurfacePiece = "";
				Col_SurfaceUPiece = "";
				Col_Surface_MatEtUnite = "";
				Col_Surface_PieceEtUnite = "";
			}

			/// <summary>
			/// Does nothing: instances carry no data, and every member is reached through the class
			/// name.
			/// </summary>
			public C_AMZ99_Colonnes()
			{
			}
		}

		internal partial class C_AMZ98_Colonnes
		{
			/// <summary>
			/// These declarations carry no initializer, so their starting value is the default for
			/// string, null, and not the empty string that C_AMZ99_Colonnes uses; code reading them
			/// should allow for null.
			/// </summary>
			public static string Col_num_ZPSO;

			public static string Col_description_detail;

			public static string Col_description_Complete;

			public static string Col_Conclusion_Justification;

			public static string Col_Etat_conservation;

			public static string Col_Photo;

			public static string Col_MatPrelvtPhoto;

			public static string Col_Alerte;

			public static string Col_Local;

			public static string Col_Zone;

			public static string Col_PieceLocal;

			public static string Col_EtageLocal;

			public static string Col_NumPrelevement;

			public static string Col_Resultats;

			public static string Col_SimpleDescription;

			public static string Col_PrelevementComLabo;

			public static string Col_Descript_Ope_Labo;

			public static string Col_Surface_MatEtUnite;

			public static string Col_Quantification;

			public static string Col_Surface_Piece;

			public static string Col_Croquis;

			public static string Col_Composant_Partie;

			public static string Col_Composant;

			public static string Col_Partie;

			public static string Col_Local_Zone;

			/// <summary>
			/// The last field of the set, declared in the same way as the others, with no starting
			/// value.
			/// </summary>
			public static string Col_NumLocPrelevement;
		}
	}
}
