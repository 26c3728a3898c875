/*
 * Holds fixed label and caption strings for plan and photo output as static string fields, grouped
 * by language prefix: unprefixed, US and ES. Each nested class fills its fields once, in its
 * static constructor, before they are first used. C_TypesPhotoPlan gives each photo type a text
 * label. C_Plan_Photo_Txt_Starndards holds page titles, service names and a sample-caption
 * template for each language. Nothing here computes text: callers pick the field for their
 * language and read it, and the three keyWord methods return null on every call.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// StandardModule marks the class as a Visual Basic module, so VB callers can use its members
	/// without naming the class. The class is sealed and has only static and nested members.
	/// </summary>
	[StandardModule]
	internal sealed class Mdl_Traduction_Missions_Photos
	{
		/// <summary>
		/// Returns null on every call, so any caller that concatenates, compares or displays the
		/// result must treat it as absent text. NoInlining keeps each of these three methods a real
		/// call in the stack instead of being copied into the caller.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Traduction_Presentation_keyWord()
		{
			return null;
		}

		/// <summary>
		/// Same contract as the presentation keyword method: the result is null every time.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Traduction_Axonometrie_keyWord()
		{
			return null;
		}

		/// <summary>
		/// Same contract as the two keyword methods above: the result is null every time.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Traduction_Plan_2D_keyWord()
		{
			return null;
		}

		/// <summary>
		/// Holds one static string per photo type in three parallel blocks: unprefixed names,
		/// ZZ_US_ names and ZZ_ES_ names. The field is the handle that code refers to, and its
		/// value is the label text. The values are assigned in the static constructor below, not at
		/// declaration.
		/// </summary>
		internal class C_TypesPhotoPlan
		{
			/// <summary>
			/// These fields are not readonly, so any code in the assembly can replace a label at
			/// runtime. Every later read in the process then sees the new value.
			/// </summary>
			internal static string Amiante;


			internal static string Amiante_Strategie;


			internal static string Termites;


			internal static string Loi_Carrez;


			internal static string Plomb;


			internal static string PbEau;


			internal static string Assainissement;


			internal static string Piscine;


			internal static string Gaz;


			internal static string Electricité;


			internal static string DTG;


			internal static string DPE;


			internal static string PTZ;


			internal static string ERNMT;


			internal static string CertifHabilitabilite;


			internal static string Etat_des_lieux;


			internal static string Ascenseur;


			internal static string Radon;


			internal static string Incendie;


			internal static string IncendieDAFF;


			internal static string Handicape;


			internal static string DPN;


			internal static string Infiltrométrie;


			internal static string Amiante_ApTvx;


			internal static string Déchets;


			internal static string Plomb_ApTvx;


			internal static string Amiante_Emp;


			internal static string Tantieme;


			internal static string Climatisation;


			internal static string Ctrl_Périod_Gaz;


			internal static string Risques_Pro;


			internal static string Ctrl_Périod_Elec;


			internal static string DPE_plus;


			internal static string Ctrl_Périod_Levage;


			internal static string Hotel;


			internal static string Logement_Décent;


			internal static string RT2012;


			internal static string MdlInterne;


			/// <summary>
			/// The three home-inspection variants share a base text and differ only by a suffix.
			/// For example, HomeInspection4PT holds the HomeInspection text followed by " 4 Point".
			/// </summary>
			internal static string HomeInspection;
			internal static string HomeInspection4PT;
			internal static string HomeInspectionWind;


			internal static string DevSpe;


			internal static string Amiante_Hap;


			internal static string Mold;


			/// <summary>
			/// The US block mirrors the unprefixed block field by field, using the same suffix
			/// after ZZ_US_. IncendieDAFF has no ZZ_US_ counterpart, so looking up a US field by
			/// the unprefixed name's suffix finds nothing for that type.
			/// </summary>
			internal static string ZZ_US_Amiante;


			internal static string ZZ_US_Amiante_Strategie;


			internal static string ZZ_US_Termites;


			internal static string ZZ_US_Loi_Carrez;


			internal static string ZZ_US_Plomb;


			internal static string ZZ_US_PbEau;


			internal static string ZZ_US_Assainissement;


			internal static string ZZ_US_Piscine;


			internal static string ZZ_US_Gaz;


			internal static string ZZ_US_Electricité;


			internal static string ZZ_US_DTG;


			internal static string ZZ_US_DPE;


			internal static string ZZ_US_PTZ;


			internal static string ZZ_US_ERNMT;


			internal static string ZZ_US_CertifHabilitabilite;


			internal static string ZZ_US_Etat_des_lieux;


			internal static string ZZ_US_Ascenseur;


			internal static string ZZ_US_Radon;


			internal static string ZZ_US_Incendie;


			internal static string ZZ_US_Handicape;


			internal static string ZZ_US_DPN;


			internal static string ZZ_US_Infiltrométrie;


			internal static string ZZ_US_Amiante_ApTvx;


			internal static string ZZ_US_Déchets;


			internal static string ZZ_US_Plomb_ApTvx;


			internal static string ZZ_US_Amiante_Emp;


			internal static string ZZ_US_Tantieme;


			internal static string ZZ_US_Climatisation;


			internal static string ZZ_US_Ctrl_Périod_Gaz;


			internal static string ZZ_US_Risques_Pro;


			internal static string ZZ_US_Ctrl_Périod_Elec;


			internal static string ZZ_US_DPE_plus;


			internal static string ZZ_US_Ctrl_Périod_Levage;


			internal static string ZZ_US_Hotel;


			internal static string ZZ_US_Logement_Décent;


			internal static string ZZ_US_RT2012;


			internal static string ZZ_US_MdlInterne;


			internal static string ZZ_US_HomeInspection;
			internal static string ZZ_US_HomeInspection4PT;
			internal static string ZZ_US_HomeInspectionWind;


			internal static string ZZ_US_DevSpe;


			internal static string ZZ_US_Amiante_Hap;


			internal static string ZZ_US_Mold;


			/// <summary>
			/// The ES block follows the same layout as the US block, with ZZ_ES_ names. Most of its
			/// values start with "ES - ", for example ZZ_ES_Radon holds "ES - Radon".
			/// </summary>
			internal static string ZZ_ES_Amiante;


			internal static string ZZ_ES_Amiante_Strategie;


			internal static string ZZ_ES_Termites;


			internal static string ZZ_ES_Loi_Carrez;


			internal static string ZZ_ES_Plomb;


			internal static string ZZ_ES_PbEau;


			internal static string ZZ_ES_Assainissement;


			internal static string ZZ_ES_Piscine;


			internal static string ZZ_ES_Gaz;


			internal static string ZZ_ES_Electricité;


			internal static string ZZ_ES_DTG;


			internal static string ZZ_ES_DPE;


			internal static string ZZ_ES_PTZ;


			internal static string ZZ_ES_ERNMT;


			internal static string ZZ_ES_CertifHabilitabilite;


			internal static string ZZ_ES_Etat_des_lieux;


			internal static string ZZ_ES_Ascenseur;


			internal static string ZZ_ES_Radon;


			internal static string ZZ_ES_Incendie;


			internal static string ZZ_ES_Handicape;


			internal static string ZZ_ES_DPN;


			internal static string ZZ_ES_Infiltrométrie;


			internal static string ZZ_ES_Amiante_ApTvx;


			internal static string ZZ_ES_Déchets;


			internal static string ZZ_ES_Plomb_ApTvx;


			internal static string ZZ_ES_Amiante_Emp;


			internal static string ZZ_ES_Tantieme;


			internal static string ZZ_ES_Climatisation;


			internal static string ZZ_ES_Ctrl_Périod_Gaz;


			internal static string ZZ_ES_Risques_Pro;


			internal static string ZZ_ES_Ctrl_Périod_Elec;


			internal static string ZZ_ES_DPE_plus;


			internal static string ZZ_ES_Ctrl_Périod_Levage;


			internal static string ZZ_ES_Hotel;


			internal static string ZZ_ES_Logement_Décent;


			internal static string ZZ_ES_RT2012;


			internal static string ZZ_ES_MdlInterne;


			internal static string ZZ_ES_HomeInspection;
			internal static string ZZ_ES_HomeInspection4PT;
			internal static string ZZ_ES_HomeInspectionWind;


			internal static string ZZ_ES_DevSpe;


			internal static string ZZ_ES_Amiante_Hap;


			internal static string ZZ_ES_Mold;

			/// <summary>
			/// Runs once, before the first access to any static member of this class, and fills
			/// every field; the runtime runs it only once even when several threads reach the class
			/// together. The values are not all distinct: "Hotel" and "Mold" are each held by three
			/// fields, and "DPE" is held by both DPE and DPE_plus. A reverse lookup from text back
			/// to a field therefore cannot single out one field.
			/// </summary>
			static C_TypesPhotoPlan()
			{
				Amiante = "Amiante";
				Amiante_Strategie = "Amiante_Strategie";
				Termites = "Termites";
				Loi_Carrez = "Loi_Carrez";
				Plomb = "Plomb";
				// A value can differ from its field name by spaces, accents or punctuation. PbEau
				// holds "Pb Eau", Electricité holds "Électricité" and MdlInterne holds
				// "Mdl+Interne", so a label cannot be rebuilt from the field name.
				PbEau = "Pb Eau";
				Assainissement = "Assainissement";
				Piscine = "Piscine";
				Gaz = "Gaz";
				Electricité = "Électricité";
				DTG = "DTG";
				DPE = "DPE";
				PTZ = "PTZ";
				ERNMT = "ERNMT";
				CertifHabilitabilite = "CertifHabilitabilite";
				Etat_des_lieux = "Etat des lieux";
				Ascenseur = "Ascenseur";
				Radon = "Radon";
				Incendie = "Incendie";
				IncendieDAFF = "IncendieDAFF";
				Handicape = "Handicapé";
				DPN = "DPN";
				Infiltrométrie = "Infiltrométrie";
				Amiante_ApTvx = "Amiante ApTvx";
				Déchets = "Déchets";
				Plomb_ApTvx = "Plomb ApTvx";
				Amiante_Emp = "Amiante Emp";
				Tantieme = "Tantième";
				Climatisation = "Climatisation";
				Ctrl_Périod_Gaz = "Ctrl Périod Gaz";
				Risques_Pro = "Risques Pro";
				Ctrl_Périod_Elec = "Ctrl Périod Elec";
				DPE_plus = "DPE";
				Ctrl_Périod_Levage = "Ctrl Périod Levage";
				Hotel = "Hotel";
				Logement_Décent = "Logement Décent";
				RT2012 = "RT2012";
				MdlInterne = "Mdl+Interne";
				HomeInspection = "Home Inspection";
				HomeInspection4PT = "Home Inspection 4 Point";
				HomeInspectionWind = "Home Inspection Wind";
				DevSpe = "Dev Spé";
				Amiante_Hap = "Amiante Hap";
				Mold = "Mold";
				// Most US values are the unprefixed text with "US - " in front, for example
				// "Amiante" becomes "US - Amiante". Not every value starts with the prefix:
				// ZZ_US_Hotel, ZZ_US_HomeInspection and ZZ_US_Mold hold the bare text.
				ZZ_US_Amiante = "US - Amiante";
				ZZ_US_Amiante_Strategie = "US - Amiante_Strategie";
				ZZ_US_Termites = "US - Termites";
				ZZ_US_Loi_Carrez = "US - Loi_Carrez";
				ZZ_US_Plomb = "US - Plomb";
				ZZ_US_PbEau = "US - Pb Eau";
				ZZ_US_Assainissement = "US - Assainissement";
				ZZ_US_Piscine = "US - Piscine";
				ZZ_US_Gaz = "US - Gaz";
				ZZ_US_Electricité = "US - Électricité";
				ZZ_US_DTG = "US - DTG";
				ZZ_US_DPE = "US - DPE";
				ZZ_US_PTZ = "US - PTZ";
				ZZ_US_ERNMT = "US - ERNMT";
				ZZ_US_CertifHabilitabilite = "US - CertifHabilitabilite";
				ZZ_US_Etat_des_lieux = "US - Etat des lieux";
				ZZ_US_Ascenseur = "US - Ascenseur";
				ZZ_US_Radon = "US - Radon";
				ZZ_US_Incendie = "US - Incendie";
				ZZ_US_Handicape = "US - Handicapé";
				ZZ_US_DPN = "US - DPN";
				ZZ_US_Infiltrométrie = "US - Infiltrométrie";
				ZZ_US_Amiante_ApTvx = "US - Amiante ApTvx";
				ZZ_US_Déchets = "US - Déchets";
				ZZ_US_Plomb_ApTvx = "US - Plomb ApTvx";
				ZZ_US_Amiante_Emp = "US - Amiante Emp";
				ZZ_US_Tantieme = "US - Tantième";
				ZZ_US_Climatisation = "US - Climatisation";
				ZZ_US_Ctrl_Périod_Gaz = "US - Ctrl Périod Gaz";
				ZZ_US_Risques_Pro = "US - Risques Pro";
				ZZ_US_Ctrl_Périod_Elec = "US - Ctrl Périod Elec";
				ZZ_US_DPE_plus = "US - DPE++";
				ZZ_US_Ctrl_Périod_Levage = "US - Ctrl Périod Levage";
				ZZ_US_Hotel = "Hotel";
				ZZ_US_Logement_Décent = "US - Logement Décent";
				ZZ_US_RT2012 = "US - RT2012";
				ZZ_US_MdlInterne = "US - Mdl+Interne";
				ZZ_US_HomeInspection = "Home Inspection";
				ZZ_US_HomeInspection4PT = "US - Home Inspection 4 Point";
				ZZ_US_HomeInspectionWind = "US - Home Inspection Wind";
				ZZ_US_DevSpe = "US - Dev Spé";
				ZZ_US_Amiante_Hap = "US - Amiante Hap";
				ZZ_US_Mold = "Mold";
				// The ES values use "ES - " the same way, for example "Termites" becomes "ES -
				// Termites". Not every value starts with the prefix: ZZ_ES_Hotel,
				// ZZ_ES_HomeInspection4PT, ZZ_ES_HomeInspectionWind and ZZ_ES_Mold hold the bare
				// text.
				ZZ_ES_Amiante = "ES - Amiante";
				ZZ_ES_Amiante_Strategie = "ES - Amiante_Strategie";
				ZZ_ES_Termites = "ES - Termites";
				ZZ_ES_Loi_Carrez = "ES - Loi_Carrez";
				ZZ_ES_Plomb = "ES - Plomb";
				ZZ_ES_PbEau = "ES - Pb Eau";
				ZZ_ES_Assainissement = "ES - Assainissement";
				ZZ_ES_Piscine = "ES - Piscine";
				ZZ_ES_Gaz = "ES - Gaz";
				ZZ_ES_Electricité = "ES - Électricité";
				ZZ_ES_DTG = "ES - DTG";
				ZZ_ES_DPE = "ES - DPE";
				ZZ_ES_PTZ = "ES - PTZ";
				ZZ_ES_ERNMT = "ES - ERNMT";
				ZZ_ES_CertifHabilitabilite = "ES - CertifHabilitabilite";
				ZZ_ES_Etat_des_lieux = "ES - Etat des lieux";
				ZZ_ES_Ascenseur = "ES - Ascenseur";
				ZZ_ES_Radon = "ES - Radon";
				ZZ_ES_Incendie = "ES - Incendie";
				ZZ_ES_Handicape = "ES - Handicapé";
				ZZ_ES_DPN = "ES - DPN";
				ZZ_ES_Infiltrométrie = "ES - Infiltrométrie";
				ZZ_ES_Amiante_ApTvx = "ES - Amiante ApTvx";
				ZZ_ES_Déchets = "ES - Déchets";
				ZZ_ES_Plomb_ApTvx = "ES - Plomb ApTvx";
				ZZ_ES_Amiante_Emp = "ES - Amiante Emp";
				ZZ_ES_Tantieme = "ES - Tantième";
				ZZ_ES_Climatisation = "ES - Climatisation";
				ZZ_ES_Ctrl_Périod_Gaz = "ES - Ctrl Périod Gaz";
				ZZ_ES_Risques_Pro = "ES - Risques Pro";
				ZZ_ES_Ctrl_Périod_Elec = "ES - Ctrl Périod Elec";
				ZZ_ES_DPE_plus = "ES - DPE++";
				ZZ_ES_Ctrl_Périod_Levage = "ES - Ctrl Périod Levage";
				ZZ_ES_Hotel = "Hotel";
				ZZ_ES_Logement_Décent = "ES - Logement Décent";
				ZZ_ES_RT2012 = "ES - RT2012";
				ZZ_ES_MdlInterne = "ES - Mdl+Interne";
				ZZ_ES_HomeInspection = "ES - Home Inspection";
				ZZ_ES_HomeInspection4PT = "Home Inspection 4 Point";
				ZZ_ES_HomeInspectionWind = "Home Inspection Wind";
				ZZ_ES_DevSpe = "ES - Dev Spé";
				ZZ_ES_Amiante_Hap = "ES - Amiante Hap";
				ZZ_ES_Mold = "Mold";
			}
		}

		/// <summary>
		/// Fixed page, layer and service captions, in three blocks with the prefixes FR_, US_ and
		/// ES_. Each block has the same eleven suffixes in the same order, so the caption for
		/// another language is found by swapping the prefix and keeping the suffix.
		/// </summary>
		internal class C_Plan_Photo_Txt_Starndards
		{
			/// <summary>
			/// The layer caption holds the same text, "PLANS SUPPORT DES CALQUES", in all three
			/// language blocks.
			/// </summary>
			internal static string FR_Calque_Support_des_Calques;

			internal static string FR_Photo_Description;

			internal static string FR_Photo_Page_de_garde;

			internal static string FR_Photo_Page_de_garde_2D;

			internal static string FR_Photo_Page_de_garde_Axonometrie;

			internal static string FR_Photo_Amiante_Prelevement;

			internal static string FR_Prestation_General;

			internal static string FR_Prestation_DPE_Sans_Mension;

			internal static string FR_Prestation_DPE_Audit;

			internal static string FR_Prestation_Amiante_TVX;

			internal static string FR_Prestation_Parasites;


			internal static string US_Calque_Support_des_Calques;

			internal static string US_Photo_Description;

			internal static string US_Photo_Page_de_garde;

			internal static string US_Photo_Page_de_garde_2D;

			internal static string US_Photo_Page_de_garde_Axonometrie;

			internal static string US_Photo_Amiante_Prelevement;

			internal static string US_Prestation_General;

			internal static string US_Prestation_DPE_Sans_Mension;

			internal static string US_Prestation_DPE_Audit;

			internal static string US_Prestation_Amiante_TVX;

			internal static string US_Prestation_Parasites;


			internal static string ES_Calque_Support_des_Calques;

			internal static string ES_Photo_Description;

			internal static string ES_Photo_Page_de_garde;

			internal static string ES_Photo_Page_de_garde_2D;

			internal static string ES_Photo_Page_de_garde_Axonometrie;

			internal static string ES_Photo_Amiante_Prelevement;

			internal static string ES_Prestation_General;

			internal static string ES_Prestation_DPE_Sans_Mension;

			internal static string ES_Prestation_DPE_Audit;

			internal static string ES_Prestation_Amiante_TVX;

			internal static string ES_Prestation_Parasites;

			/// <summary>
			/// Runs once, before the first static access to this class, and assigns all 33 fields.
			/// The fields are not readonly and stay writable afterwards, as in C_TypesPhotoPlan.
			/// </summary>
			static C_Plan_Photo_Txt_Starndards()
			{
				// Some captions are identical across languages, such as the "2D" cover-page label
				// and "Photo & Description" in FR and US. Code that matches on caption text alone
				// cannot tell which language it came from.
				FR_Calque_Support_des_Calques = "PLANS SUPPORT DES CALQUES";
				FR_Photo_Description = "Photo & Description";
				FR_Photo_Page_de_garde = "Page de garde";
				FR_Photo_Page_de_garde_2D = "2D";
				FR_Photo_Page_de_garde_Axonometrie = "AXONOMÉTRIE";
				// This is a caption template: the tokens in angle brackets are stored as literal
				// text. Nothing in this class replaces them, so reading the field returns the
				// tokens exactly as written.
				FR_Photo_Amiante_Prelevement = "Prélèvement : <Num_Prelevement> — Localisation : <Localisation_Prelevement> — Support : <Support_Prelevement_fr> — Champ : <Champ_Prelevement_fr>";
				FR_Prestation_General = "Prestation";
				FR_Prestation_DPE_Sans_Mension = "Immeuble Collectif Sans Mention";
				FR_Prestation_DPE_Audit = "Immeuble Collectif Audit Énergétique";
				FR_Prestation_Amiante_TVX = "Amiante Avant Travaux";
				FR_Prestation_Parasites = "Parasites";
				US_Calque_Support_des_Calques = "PLANS SUPPORT DES CALQUES";
				US_Photo_Description = "Photo & Description";
				US_Photo_Page_de_garde = "Cover Page";
				US_Photo_Page_de_garde_2D = "2D";
				US_Photo_Page_de_garde_Axonometrie = "AXONOMETRY";
				// The US template uses its own token names: <Num_Sample> instead of
				// <Num_Prelevement>, and _us suffixes on the other three tokens. A replacement
				// keyed on the French token names would leave every US token untouched.
				US_Photo_Amiante_Prelevement = "PrélSample : <Num_Sample> — Location : <Localisation_Sample_us> — Support : <Support_Sample_us> — Field : <Champ_Sample_us>";
				US_Prestation_General = "Reports";
				US_Prestation_DPE_Sans_Mension = "Collective Building — No Indication";
				US_Prestation_DPE_Audit = "Collective Building — Energy Audit";
				US_Prestation_Amiante_TVX = "Asbestos Prior to Work";
				US_Prestation_Parasites = "Parasites";
				ES_Calque_Support_des_Calques = "PLANS SUPPORT DES CALQUES";
				ES_Photo_Description = "Photo & Descripción";
				ES_Photo_Page_de_garde = "Portada";
				ES_Photo_Page_de_garde_2D = "2D";
				ES_Photo_Page_de_garde_Axonometrie = "AXONOMETRÍA";
				// The ES template has its own token names too: <Num_Victo> and _es suffixes. The
				// tokens for each language must therefore be matched separately, using the names
				// that appear in that language's string.
				ES_Photo_Amiante_Prelevement = "Victo : <Num_Victo> — Localización : <Localisation_Victo_es> — Soporte : <Support_Victo_es> — Campo : <Champ_Victo_es>";
				ES_Prestation_General = "Informes";
				ES_Prestation_DPE_Sans_Mension = "Edificios Colectivos — Sin Calificación";
				ES_Prestation_DPE_Audit = "Edificios Colectivos — Auditoría Energética";
				ES_Prestation_Amiante_TVX = "Amianto Prealización de Obra";
				ES_Prestation_Parasites = "Parásitos";
			}
		}
	}
}
