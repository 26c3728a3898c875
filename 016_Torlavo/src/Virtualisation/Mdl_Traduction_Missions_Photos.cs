/*
 * Supplies display text for photo and plan work in three working languages: French, US English and
 * Spanish. The three keyword methods read the shared V_LangueDeTravail value on every call, so a
 * change to that value shows up on the next call with no caching. The two nested classes instead
 * hold every language's text side by side in static fields, set once by their static constructors
 * the first time each class is touched. Choosing among the French, US and Spanish variants is left
 * to the caller, and nothing shown here writes V_LangueDeTravail.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Virtualisation;


[StandardModule]
public sealed partial class Mdl_Traduction_Missions_Photos
{
	
	///<summary>
	///     Traduction de Presentation
	///</summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string Traduction_Presentation_keyWord()
	{
		// Only the Spanish arm differs ("Presentación"); French and US English both yield
		// "Presentation". Any LangueDeTravail value not listed falls to the discard arm and
		// returns an empty string instead of throwing.
		return V_LangueDeTravail switch
		{
			LangueDeTravail.Francais => "Presentation",

			LangueDeTravail.Espagne => "Presentación",

			LangueDeTravail.UsAnglais => "Presentation",

			_ => "",
		};
	}

///<summary>
///     Traduction de Axonometrie
///</summary>
[MethodImpl(MethodImplOptions.NoInlining)]
	public static string Traduction_Axonometrie_keyWord()
	{
		// All three listed languages return the same accented text "Axonométrie", so changing the
		// working language never changes this keyword. Only an unlisted language changes the
		// result, to an empty string.
		return V_LangueDeTravail switch
		{
			LangueDeTravail.Francais => "Axonométrie",

			LangueDeTravail.Espagne => "Axonométrie",

			LangueDeTravail.UsAnglais => "Axonométrie",

			_ => "",
		};
	}

///<summary>
///     Traduction de Plan 2D
///</summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string Traduction_Plan_2D_keyWord()
	{
		// Every listed language maps to the same "Plan 2D" text, and an unlisted value yields an
		// empty string. Each arm can be edited independently to give one language its own wording.
		return V_LangueDeTravail switch
		{
			LangueDeTravail.Francais => "Plan 2D",

			LangueDeTravail.Espagne => "Plan 2D",

			LangueDeTravail.UsAnglais => "Plan 2D",

			_ => "",
		};
	}

	/// <summary>
	/// Holds the label of each photo or plan category in three parallel sets: unprefixed French
	/// fields, ZZ_US_ English fields and ZZ_ES_ Spanish fields, with matching suffixes pairing each
	/// French label with its translations. The French set has 44 fields and the US and ES sets have
	/// 43 each, because IncendieDAFF has no prefixed counterpart. The fields are mutable internal
	/// statics, so any code in the assembly can overwrite a label after the static constructor has
	/// run.
	/// </summary>
	internal class C_TypesPhotoPlan
	{
		internal static string Amiante;

		internal static string Amiante_Strategie;

		/// <summary>
		/// Termites keeps the same text in French and US English; only the Spanish entry
		/// ("Termitas") differs.
		/// </summary>
		internal static string Termites;

		internal static string Loi_Carrez;

		internal static string Plomb;

		internal static string PbEau;

		internal static string Assainissement;

		internal static string Piscine;

		internal static string Gaz;

		/// <summary>
		/// Identifiers in this class keep French accents (Electricité, Déchets, Infiltrométrie,
		/// Ctrl_Périod_*), which C# allows; every reference must spell them exactly, accents
		/// included.
		/// </summary>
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

		/// <summary>
		/// This is the only French entry without a ZZ_US_ or ZZ_ES_ twin, so any lookup of a
		/// translated variant by suffix finds nothing for it.
		/// </summary>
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

		/// <summary>
		/// The constructor sets this to "DPE", the same text as the DPE field, so the two French
		/// labels are equal strings and a comparison by text cannot tell them apart.
		/// </summary>
		internal static string DPE_plus;

		internal static string Ctrl_Périod_Levage;

		internal static string Hotel;

		internal static string Logement_Décent;

		internal static string RT2012;

		internal static string MdlInterne;

		internal static string HomeInspection;

		internal static string HomeInspection4PT;

		internal static string HomeInspectionWind;

		internal static string DevSpe;

		internal static string Amiante_Hap;

		internal static string Mold;

		/// <summary>
		/// First field of the English set; each ZZ_US_ field mirrors the French field with the same
		/// suffix, in the same order.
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
		/// First field of the Spanish set, mirroring the French suffixes in the same order as the
		/// US set.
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
		/// A C# static constructor runs once, before the first access to any static member of this
		/// class, so callers reading these fields through the class never see them unset. Each
		/// statement writes a separate field and no value depends on another, so the order of the
		/// assignments has no effect.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		static C_TypesPhotoPlan()
		{
			C_TypesPhotoPlan.Amiante = "Amiante";
			C_TypesPhotoPlan.Amiante_Strategie = "Amiante stratégie";
			C_TypesPhotoPlan.Termites = "Termites";
			C_TypesPhotoPlan.Loi_Carrez = "Loi Carrez";
			C_TypesPhotoPlan.Plomb = "Plomb";
			C_TypesPhotoPlan.PbEau = "Plomb Eau";
			C_TypesPhotoPlan.Assainissement = "Assainissement";
			C_TypesPhotoPlan.Piscine = "Piscine";
			C_TypesPhotoPlan.Gaz = "Gaz";
			C_TypesPhotoPlan.Electricité = "Electricité";
			C_TypesPhotoPlan.DTG = "DTG";
			C_TypesPhotoPlan.DPE = "DPE";
			C_TypesPhotoPlan.PTZ = "PTZ";
			C_TypesPhotoPlan.ERNMT = "ERNMT";
			// The text joins its two words with a dot, not a space, unlike most labels here; any
			// match on this label must include the dot.
			C_TypesPhotoPlan.CertifHabilitabilite = "Certif.Habilitabilite";
			C_TypesPhotoPlan.Etat_des_lieux = "Etat des lieux";
			C_TypesPhotoPlan.Ascenseur = "Ascenseur";
			C_TypesPhotoPlan.Radon = "Radon";
			C_TypesPhotoPlan.Incendie = "Incendie";
			C_TypesPhotoPlan.IncendieDAFF = "Incendie DAFF";
			// The French text "Personne-Handicapee" is hyphenated and does not follow the field
			// name, so the label cannot be derived from the identifier.
			C_TypesPhotoPlan.Handicape = "Personne-Handicapee";
			C_TypesPhotoPlan.DPN = "DPN";
			C_TypesPhotoPlan.Infiltrométrie = "Infiltrométrie";
			C_TypesPhotoPlan.Amiante_ApTvx = "Amiante Ap.Travaux";
			C_TypesPhotoPlan.Déchets = "Déchets";
			C_TypesPhotoPlan.Plomb_ApTvx = "Plomb Ap.Travaux";
			C_TypesPhotoPlan.Amiante_Emp = "Amiante Emplacement";
			C_TypesPhotoPlan.Tantieme = "Tantieme";
			C_TypesPhotoPlan.Climatisation = "Climatisation";
			C_TypesPhotoPlan.Ctrl_Périod_Gaz = "Ctrl Périod. Gaz";
			C_TypesPhotoPlan.Risques_Pro = "Risques professionnels";
			C_TypesPhotoPlan.Ctrl_Périod_Elec = "Ctrl Périod. Elec";
			C_TypesPhotoPlan.DPE_plus = "DPE";
			C_TypesPhotoPlan.Ctrl_Périod_Levage = "Ctrl Périod. Levage";
			C_TypesPhotoPlan.Hotel = "Hotel";
			C_TypesPhotoPlan.Logement_Décent = "Logement Décent";
			C_TypesPhotoPlan.RT2012 = "RT2012";
			C_TypesPhotoPlan.MdlInterne = "MDL Interne";
			C_TypesPhotoPlan.HomeInspection = "HomeInspection";
			C_TypesPhotoPlan.HomeInspection4PT = "HomeInspection4PT";
			C_TypesPhotoPlan.HomeInspectionWind = "HomeInspectionWind";
			C_TypesPhotoPlan.DevSpe = "Dévis spécifique";
			C_TypesPhotoPlan.Amiante_Hap = "Amiante HAP";
			C_TypesPhotoPlan.Mold = "Mold";
			// For the Amiante suffix the three labels are "Amiante", "Asbestos" and "Amianto";
			// only the shared field suffix links them, since nothing in the values does.
			C_TypesPhotoPlan.ZZ_US_Amiante = "Asbestos";
			C_TypesPhotoPlan.ZZ_US_Amiante_Strategie = "Asbestos strategy";
			C_TypesPhotoPlan.ZZ_US_Termites = "Termites";
			// Several US and ES entries, this one included, hold their own field name as their
			// text, so the shown label equals the identifier rather than a translated word.
			C_TypesPhotoPlan.ZZ_US_Loi_Carrez = "ZZ_US_Loi_Carrez";
			C_TypesPhotoPlan.ZZ_US_Plomb = "Lead";
			C_TypesPhotoPlan.ZZ_US_PbEau = "Lead Water";
			C_TypesPhotoPlan.ZZ_US_Assainissement = "Wastewater";
			C_TypesPhotoPlan.ZZ_US_Piscine = "Swimming pool";
			// Some US entries keep the French or shared spelling: "Gaz" here, and also "Incendie",
			// "Logement Décent" and "Dévis spécifique" further down.
			C_TypesPhotoPlan.ZZ_US_Gaz = "Gaz";
			C_TypesPhotoPlan.ZZ_US_Electricité = "Electricity";
			C_TypesPhotoPlan.ZZ_US_DTG = "DTG";
			C_TypesPhotoPlan.ZZ_US_DPE = "DPE";
			C_TypesPhotoPlan.ZZ_US_PTZ = "ZZ_US_PTZ";
			C_TypesPhotoPlan.ZZ_US_ERNMT = "ERNMT";
			C_TypesPhotoPlan.ZZ_US_CertifHabilitabilite = "ZZ_US_CertifHabilitabilite";
			// "Etat des lieux" becomes "Pre-closing report" here and "Informe previo" in Spanish,
			// so the sets are not word-for-word versions of each other.
			C_TypesPhotoPlan.ZZ_US_Etat_des_lieux = "Pre-closing report";
			// The English label for Ascenseur is "Elevator", while ZZ_US_Handicape is
			// "Disabled"; the two stay distinct strings.
			C_TypesPhotoPlan.ZZ_US_Ascenseur = "Elevator";
			C_TypesPhotoPlan.ZZ_US_Radon = "Radon";
			C_TypesPhotoPlan.ZZ_US_Incendie = "Incendie";
			C_TypesPhotoPlan.ZZ_US_Handicape = "Disabled";
			C_TypesPhotoPlan.ZZ_US_DPN = "ZZ_US_DPN";
			C_TypesPhotoPlan.ZZ_US_Infiltrométrie = "ZZ_US_Infiltrométrie";
			C_TypesPhotoPlan.ZZ_US_Amiante_ApTvx = "Asbestos post work";
			C_TypesPhotoPlan.ZZ_US_Déchets = "Waste";
			C_TypesPhotoPlan.ZZ_US_Plomb_ApTvx = "Lead post work";
			C_TypesPhotoPlan.ZZ_US_Amiante_Emp = "Asbestos location";
			C_TypesPhotoPlan.ZZ_US_Tantieme = "Tantièmes";
			C_TypesPhotoPlan.ZZ_US_Climatisation = "Cooling systèm";
			C_TypesPhotoPlan.ZZ_US_Ctrl_Périod_Gaz = "Gaz periodical ctrl";
			C_TypesPhotoPlan.ZZ_US_Risques_Pro = "Health risks";
			C_TypesPhotoPlan.ZZ_US_Ctrl_Périod_Elec = "Elc. periodical ctrl";
			C_TypesPhotoPlan.ZZ_US_DPE_plus = "ZZ_US_DPE_plus";
			C_TypesPhotoPlan.ZZ_US_Ctrl_Périod_Levage = "ZZ_US_Ctrl_Périod_Levage";
			C_TypesPhotoPlan.ZZ_US_Hotel = "Hotel";
			// This assignment comes before ZZ_US_Logement_Décent and ZZ_US_RT2012, out of
			// declaration order; that has no effect because each statement sets an independent
			// field.
			C_TypesPhotoPlan.ZZ_US_MdlInterne = "Lease in house";
			C_TypesPhotoPlan.ZZ_US_Logement_Décent = "Logement Décent";
			C_TypesPhotoPlan.ZZ_US_RT2012 = "RT2012";
			C_TypesPhotoPlan.ZZ_US_HomeInspection = "HomeInspection";
			C_TypesPhotoPlan.ZZ_US_HomeInspection4PT = "HomeInspection4PT";
			C_TypesPhotoPlan.ZZ_US_HomeInspectionWind = "HomeInspectionWind";
			C_TypesPhotoPlan.ZZ_US_DevSpe = "Dévis spécifique";
			C_TypesPhotoPlan.ZZ_US_Amiante_Hap = "Asbestos HAP";
			C_TypesPhotoPlan.ZZ_US_Mold = "Mold";
			// Like the US set, the Spanish set leaves some entries in their shared form, such as
			// DTG, DPE, ERNMT, RT2012, Hotel and Incendie.
			C_TypesPhotoPlan.ZZ_ES_Amiante = "Amianto";
			C_TypesPhotoPlan.ZZ_ES_Amiante_Strategie = "Estrategia de asbesto";
			C_TypesPhotoPlan.ZZ_ES_Termites = "Termitas";
			C_TypesPhotoPlan.ZZ_ES_Loi_Carrez = "ZZ_ES_Loi_Carrez";
			C_TypesPhotoPlan.ZZ_ES_Plomb = "Leid";
			C_TypesPhotoPlan.ZZ_ES_PbEau = "El agua del Leid";
			C_TypesPhotoPlan.ZZ_ES_Assainissement = "Alcantarillado";
			C_TypesPhotoPlan.ZZ_ES_Piscine = "Piscina";
			C_TypesPhotoPlan.ZZ_ES_Gaz = "Gas";
			C_TypesPhotoPlan.ZZ_ES_Electricité = "Electricidad";
			C_TypesPhotoPlan.ZZ_ES_DTG = "DTG";
			C_TypesPhotoPlan.ZZ_ES_DPE = "DPE";
			C_TypesPhotoPlan.ZZ_ES_PTZ = "ZZ_ES_PTZ";
			C_TypesPhotoPlan.ZZ_ES_ERNMT = "ERNMT";
			C_TypesPhotoPlan.ZZ_ES_CertifHabilitabilite = "ZZ_ES_CertifHabilitabilite";
			C_TypesPhotoPlan.ZZ_ES_Etat_des_lieux = "Informe previo";
			C_TypesPhotoPlan.ZZ_ES_Ascenseur = "Ascensor";
			C_TypesPhotoPlan.ZZ_ES_Radon = "Radón";
			C_TypesPhotoPlan.ZZ_ES_Incendie = "Incendie";
			C_TypesPhotoPlan.ZZ_ES_Handicape = "Persona-Minusvalía";
			C_TypesPhotoPlan.ZZ_ES_DPN = "ZZ_ES_DPN";
			C_TypesPhotoPlan.ZZ_ES_Infiltrométrie = "ZZ_ES_Infiltrométrie";
			C_TypesPhotoPlan.ZZ_ES_Amiante_ApTvx = "Amianto Ap.Travaux";
			C_TypesPhotoPlan.ZZ_ES_Déchets = "Eliminacion de residuos";
			C_TypesPhotoPlan.ZZ_ES_Plomb_ApTvx = "Leid Aptvx";
			C_TypesPhotoPlan.ZZ_ES_Amiante_Emp = "Emplazamiento de amiento";
			// The Spanish entry keeps the unaccented French "Tantieme", whereas ZZ_US_Tantieme is
			// "Tantièmes", so the two translated labels differ in spelling.
			C_TypesPhotoPlan.ZZ_ES_Tantieme = "Tantieme";
			C_TypesPhotoPlan.ZZ_ES_Climatisation = "Sistema de aire acondicionado";
			C_TypesPhotoPlan.ZZ_ES_Ctrl_Périod_Gaz = "CTRL Periodo Gaz";
			C_TypesPhotoPlan.ZZ_ES_Risques_Pro = "Riesgos profesionales";
			C_TypesPhotoPlan.ZZ_ES_Ctrl_Périod_Elec = "CTRL Periodo Electricidad";
			C_TypesPhotoPlan.ZZ_ES_DPE_plus = "ZZ_ES_DPE_plus";
			C_TypesPhotoPlan.ZZ_ES_Ctrl_Périod_Levage = "ZZ_ES_Ctrl_Périod_Levage";
			C_TypesPhotoPlan.ZZ_ES_Hotel = "Hotel";
			C_TypesPhotoPlan.ZZ_ES_Logement_Décent = "Vivienda digna";
			C_TypesPhotoPlan.ZZ_ES_RT2012 = "RT2012";
			C_TypesPhotoPlan.ZZ_ES_MdlInterne = "Alquiler en la casa";
			C_TypesPhotoPlan.ZZ_ES_HomeInspection = "Inspección de la casa";
			C_TypesPhotoPlan.ZZ_ES_HomeInspection4PT = "HomeInspection4PT";
			C_TypesPhotoPlan.ZZ_ES_HomeInspectionWind = "HomeInspectionWind";
			C_TypesPhotoPlan.ZZ_ES_DevSpe = "Presupuesto especifico";
			C_TypesPhotoPlan.ZZ_ES_Amiante_Hap = "Amianto HAP";
			// "Mold" stays the same in all three sets, as do "HomeInspection4PT" and
			// "HomeInspectionWind".
			C_TypesPhotoPlan.ZZ_ES_Mold = "Mold";
		}
	}

	/// <summary>
	/// Holds standard texts for plan and photo elements, eleven per language, with FR_, US_ and ES_
	/// prefixes and matching suffixes. Unlike C_TypesPhotoPlan, every value is a single
	/// hyphen-joined token with no spaces, and French has an explicit FR_ prefix instead of being
	/// unprefixed. The fields are mutable internal statics set by the static constructor below.
	/// </summary>
	internal class C_Plan_Photo_Txt_Starndards
	{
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

		/// <summary>
		/// First field of the English set; each US_ field pairs with the FR_ field of the same
		/// suffix.
		/// </summary>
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

		/// <summary>
		/// First field of the Spanish set, following the same suffix order as the FR_ and US_ sets.
		/// </summary>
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
		/// Runs once, before the first access to any static member; each assignment writes one
		/// independent field, so their order does not matter.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		static C_Plan_Photo_Txt_Starndards()
		{
			// Worked example for one suffix: Photo_Page_de_garde_2D gives
			// "Photo-Page-de-garde-2D", "Photo-coverpage-2D-Plan" and "Foto-Página-de-Inicio-2D";
			// only the English value adds a "-Plan" ending.
			C_Plan_Photo_Txt_Starndards.FR_Calque_Support_des_Calques = "Calque-Support-des-Calques";
			C_Plan_Photo_Txt_Starndards.FR_Photo_Description = "Photo-Description";
			C_Plan_Photo_Txt_Starndards.FR_Photo_Page_de_garde = "Photo-Page-de-garde";
			C_Plan_Photo_Txt_Starndards.FR_Photo_Page_de_garde_2D = "Photo-Page-de-garde-2D";
			C_Plan_Photo_Txt_Starndards.FR_Photo_Page_de_garde_Axonometrie = "Photo-Page-de-garde-Axonometrie";
			C_Plan_Photo_Txt_Starndards.FR_Photo_Amiante_Prelevement = "Photo-Amiante-Prelevement";
			C_Plan_Photo_Txt_Starndards.FR_Prestation_General = "Prestation-General";
			C_Plan_Photo_Txt_Starndards.FR_Prestation_DPE_Sans_Mension = "Prestation-DPE-Sans-Mension";
			C_Plan_Photo_Txt_Starndards.FR_Prestation_DPE_Audit = "Prestation-DPE-Audit";
			C_Plan_Photo_Txt_Starndards.FR_Prestation_Amiante_TVX = "Prestation-Amiante-TVX";
			C_Plan_Photo_Txt_Starndards.FR_Prestation_Parasites = "Prestation-Parasites";
			C_Plan_Photo_Txt_Starndards.US_Calque_Support_des_Calques = "Layer-Support-of-Layers";
			// US_Photo_Description has the same text as FR_Photo_Description, so those two entries
			// cannot be told apart by value.
			C_Plan_Photo_Txt_Starndards.US_Photo_Description = "Photo-Description";
			C_Plan_Photo_Txt_Starndards.US_Photo_Page_de_garde = "Photo-coverpage";
			C_Plan_Photo_Txt_Starndards.US_Photo_Page_de_garde_2D = "Photo-coverpage-2D-Plan";
			C_Plan_Photo_Txt_Starndards.US_Photo_Page_de_garde_Axonometrie = "Photo-coverpage-Axonometrie";
			C_Plan_Photo_Txt_Starndards.US_Photo_Amiante_Prelevement = "Photo-Asbestos-sampling";
			C_Plan_Photo_Txt_Starndards.US_Prestation_General = "Service-General";
			C_Plan_Photo_Txt_Starndards.US_Prestation_DPE_Sans_Mension = "Service-DPE-sans-Mension";
			C_Plan_Photo_Txt_Starndards.US_Prestation_DPE_Audit = "Service-DPE-Audit";
			C_Plan_Photo_Txt_Starndards.US_Prestation_Amiante_TVX = "Service-Asbestos-TVX";
			// Both US_Prestation_Parasites and ES_Prestation_Parasites keep the French
			// "Prestation-Parasites", so all three languages share this text.
			C_Plan_Photo_Txt_Starndards.US_Prestation_Parasites = "Prestation-Parasites";
			C_Plan_Photo_Txt_Starndards.ES_Calque_Support_des_Calques = "Calque-Apoyo-de-des-Calques";
			C_Plan_Photo_Txt_Starndards.ES_Photo_Description = "Foto-Descripción";
			C_Plan_Photo_Txt_Starndards.ES_Photo_Page_de_garde = "Foto-Página-de-Inicio";
			C_Plan_Photo_Txt_Starndards.ES_Photo_Page_de_garde_2D = "Foto-Página-de-Inicio-2D";
			C_Plan_Photo_Txt_Starndards.ES_Photo_Page_de_garde_Axonometrie = "Foto-Página-de-Inicio-Axonometrie";
			C_Plan_Photo_Txt_Starndards.ES_Photo_Amiante_Prelevement = "Amianto-Qualificación-profesional-Prelevement";
			C_Plan_Photo_Txt_Starndards.ES_Prestation_General = "Servicio-General";
			C_Plan_Photo_Txt_Starndards.ES_Prestation_DPE_Sans_Mension = "Servicio-DPE-sin-Mission-Certificada";
			C_Plan_Photo_Txt_Starndards.ES_Prestation_DPE_Audit = "Servicio-DPE-Audit";
			C_Plan_Photo_Txt_Starndards.ES_Prestation_Amiante_TVX = "Servicio-del-Amianto-Obtención-Profesional-Trabajador-TVX";
			C_Plan_Photo_Txt_Starndards.ES_Prestation_Parasites = "Prestation-Parasites";
		}//C_Plan_Photo_Txt_Starndards
	}
}
