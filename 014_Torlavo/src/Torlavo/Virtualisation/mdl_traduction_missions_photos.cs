/*
 * Holds labels for photo and plan types and for standard texts, kept as static string fields on
 * two nested classes and filled by their static constructors. Each field gets one character
 * produced by Strings.ChrW from a fixed code. The three keyword methods on the outer module do not
 * depend on those fields and return null. Callers read the nested fields directly, and the runtime
 * fills every field of a nested class the first time any of them is touched. The only state is
 * these shared static strings, which any code in the assembly can read and reassign.
 */
using System.Resources;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using System.Windows.Forms;


namespace Torlavo.Virtualisation
{
	/// <summary>
	/// StandardModule marks this as a Visual Basic module, so Visual Basic callers can use its
	/// public members without writing the class name. The class is sealed and has only static
	/// members, so it is never instantiated or extended.
	/// </summary>
	[StandardModule]
	internal sealed class Mdl_Traduction_Missions_Photos
	{
		/// <summary>
		/// Every call returns null and reads no state, so any caller that concatenates, compares or
		/// measures the result must handle null itself.
		/// </summary>
		public static string Traduction_Presentation_keyWord()
		{
			return null;
		}

		/// <summary>
		/// Returns null on every call, like the other two keyword methods, and reads none of the
		/// nested label fields.
		/// </summary>
		public static string Traduction_Axonometrie_keyWord()
		{
			return null;
		}

		/// <summary>
		/// Returns null on every call. A caller that dereferences the result, for example by
		/// calling Length or Trim on it, gets a NullReferenceException.
		/// </summary>
		public static string Traduction_Plan_2D_keyWord()
		{
			return null;
		}

		/// <summary>
		/// The outer static constructor is empty. It does not set up the nested classes, because
		/// each nested class has its own static constructor that runs on first use of that class
		/// only.
		/// </summary>
		static Mdl_Traduction_Missions_Photos()
		{
		}

		/// <summary>
		/// Holds one label per photo or plan type, in three parallel groups: unprefixed names,
		/// names prefixed ZZ_US_ and names prefixed ZZ_ES_. The prefixed groups have the same
		/// suffixes as the unprefixed group except IncendieDAFF, which has no ZZ_US_ or ZZ_ES_
		/// counterpart. A caller that builds a field name from a prefix plus a suffix must handle
		/// that gap.
		/// </summary>
		internal class C_TypesPhotoPlan
		{
			/// <summary>
			/// Like every field in this class, this is a mutable static field with no readonly
			/// modifier. A reassignment anywhere in the assembly is seen by every later reader for
			/// the life of the process.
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

			/// <summary>
			/// Exists only in the unprefixed group. No ZZ_US_IncendieDAFF or ZZ_ES_IncendieDAFF
			/// field is declared, so code that switches between groups by prefix finds no match for
			/// this type.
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
			/// The ZZ_US_ fields start here and run in the same order as the unprefixed group
			/// above. When a type is added, keeping this order across the three groups makes the
			/// declarations and the constructor assignments easy to line up.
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
			/// The ZZ_ES_ fields start here, again in the same order as the unprefixed group.
			/// Several of them share their value with a field in another group, as the constructor
			/// shows.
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
			/// Runs once, before the first read or write of any field of this class, and fills
			/// every field in one pass. Code therefore never sees an unset field in this class
			/// unless a field is later reassigned to null. The assignments are independent of each
			/// other, so their order does not change the results.
			/// </summary>
			static C_TypesPhotoPlan()
			{
				
				// Each assignment stores the single character that Strings.ChrW produces from the
				// given code. The label text is this one-character value and nothing longer.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Amiante = Strings.ChrW(1049);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Amiante_Strategie = Strings.ChrW(1062);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Termites = Strings.ChrW(1067);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Loi_Carrez = Strings.ChrW(1078);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Plomb = Strings.ChrW(1082);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.PbEau = Strings.ChrW(1091);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Assainissement = Strings.ChrW(1109);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Piscine = Strings.ChrW(1117);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Gaz = Strings.ChrW(1093);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Electricité = Strings.ChrW(1133);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.DTG = Strings.ChrW(1114);
				// DPE gets the same code as DPE_plus, set further down. The two fields hold equal
				// strings, so an equality test on the value cannot tell these two types apart.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.DPE = Strings.ChrW(1066);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.PTZ = Strings.ChrW(1101);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ERNMT = Strings.ChrW(1141);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.CertifHabilitabilite = Strings.ChrW(1150);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Etat_des_lieux = Strings.ChrW(1157);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Ascenseur = Strings.ChrW(1124);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Radon = Strings.ChrW(1116);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Incendie = Strings.ChrW(1165);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.IncendieDAFF = Strings.ChrW(1208);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Handicape = Strings.ChrW(1212);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.DPN = Strings.ChrW(65074);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Infiltrométrie = Strings.ChrW(65078);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Amiante_ApTvx = Strings.ChrW(1234);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Déchets = Strings.ChrW(1236);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Plomb_ApTvx = Strings.ChrW(1238);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Amiante_Emp = Strings.ChrW(1240);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Tantieme = Strings.ChrW(1242);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Climatisation = Strings.ChrW(1246);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Ctrl_Périod_Gaz = Strings.ChrW(1248);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Risques_Pro = Strings.ChrW(1254);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Ctrl_Périod_Elec = Strings.ChrW(1256);
				// Repeats the code used for DPE above. A lookup keyed on the label value maps
				// DPE_plus and DPE to the same entry, and a dictionary add with both values throws
				// on the duplicate key.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.DPE_plus = Strings.ChrW(1066);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Ctrl_Périod_Levage = Strings.ChrW(1258);
				// Hotel, ZZ_US_Hotel and ZZ_ES_Hotel all receive the same code. Matching a value
				// back to a group is therefore ambiguous for this type: a test against the
				// unprefixed Hotel also succeeds for the US and ES values.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Hotel = Strings.ChrW(1260);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Logement_Décent = Strings.ChrW(1262);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.RT2012 = Strings.ChrW(1264);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.MdlInterne = Strings.ChrW(1266);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.HomeInspection = Strings.ChrW(65554);
				// HomeInspection4PT shares its code with ZZ_ES_HomeInspection4PT, and
				// HomeInspectionWind on the next line shares its code with
				// ZZ_ES_HomeInspectionWind. The ZZ_US_ versions use different codes.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.HomeInspection4PT = Strings.ChrW(1268);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.HomeInspectionWind = Strings.ChrW(1270);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.DevSpe = Strings.ChrW(1272);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Amiante_Hap = Strings.ChrW(65622);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.Mold = Strings.ChrW(65612);
				// The ZZ_US_ assignments start here. Most use codes distinct from the unprefixed
				// group, with exceptions such as ZZ_US_Hotel.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Amiante = Strings.ChrW(1274);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Amiante_Strategie = Strings.ChrW(1276);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Termites = Strings.ChrW(1278);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Loi_Carrez = Strings.ChrW(1440);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Plomb = Strings.ChrW(1442);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_PbEau = Strings.ChrW(1444);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Assainissement = Strings.ChrW(1280);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Piscine = Strings.ChrW(1446);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Gaz = Strings.ChrW(1282);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Electricité = Strings.ChrW(1284);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_DTG = Strings.ChrW(1286);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_DPE = Strings.ChrW(1288);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_PTZ = Strings.ChrW(1290);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_ERNMT = Strings.ChrW(1292);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_CertifHabilitabilite = Strings.ChrW(1296);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Etat_des_lieux = Strings.ChrW(1448);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Ascenseur = Strings.ChrW(1450);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Radon = Strings.ChrW(1452);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Incendie = Strings.ChrW(1298);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Handicape = Strings.ChrW(1300);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_DPN = Strings.ChrW(1302);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Infiltrométrie = Strings.ChrW(1308);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Amiante_ApTvx = Strings.ChrW(1310);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Déchets = Strings.ChrW(65670);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Plomb_ApTvx = Strings.ChrW(1312);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Amiante_Emp = Strings.ChrW(1314);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Tantieme = Strings.ChrW(65682);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Climatisation = Strings.ChrW(1316);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Ctrl_Périod_Gaz = Strings.ChrW(1318);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Risques_Pro = Strings.ChrW(1454);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Ctrl_Périod_Elec = Strings.ChrW(65704);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_DPE_plus = Strings.ChrW(65708);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Ctrl_Périod_Levage = Strings.ChrW(1322);
				// Same code as Hotel and ZZ_ES_Hotel. Changing one of the three without the others
				// makes them differ, so any logic that expects them to compare equal would stop
				// matching.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Hotel = Strings.ChrW(1260);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Logement_Décent = Strings.ChrW(1324);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_RT2012 = Strings.ChrW(1326);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_MdlInterne = Strings.ChrW(65766);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_HomeInspection = Strings.ChrW(65554);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_HomeInspection4PT = Strings.ChrW(1328);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_HomeInspectionWind = Strings.ChrW(1456);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_DevSpe = Strings.ChrW(1330);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Amiante_Hap = Strings.ChrW(1332);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_US_Mold = Strings.ChrW(65612);
				// The ZZ_ES_ assignments start here. They follow the declaration order, so each
				// line pairs with the field of the same suffix in the other groups.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Amiante = Strings.ChrW(1334);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Amiante_Strategie = Strings.ChrW(1458);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Termites = Strings.ChrW(1336);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Loi_Carrez = Strings.ChrW(1460);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Plomb = Strings.ChrW(1338);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_PbEau = Strings.ChrW(1462);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Assainissement = Strings.ChrW(1340);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Piscine = Strings.ChrW(1090);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Gaz = Strings.ChrW(1094);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Electricité = Strings.ChrW(1464);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_DTG = Strings.ChrW(1342);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_DPE = Strings.ChrW(1344);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_PTZ = Strings.ChrW(1346);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_ERNMT = Strings.ChrW(1466);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_CertifHabilitabilite = Strings.ChrW(1468);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Etat_des_lieux = Strings.ChrW(1348);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Ascenseur = Strings.ChrW(1470);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Radon = Strings.ChrW(1472);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Incendie = Strings.ChrW(1350);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Handicape = Strings.ChrW(1354);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_DPN = Strings.ChrW(1474);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Infiltrométrie = Strings.ChrW(1356);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Amiante_ApTvx = Strings.ChrW(1358);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Déchets = Strings.ChrW(1360);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Plomb_ApTvx = Strings.ChrW(1476);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Amiante_Emp = Strings.ChrW(1478);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Tantieme = Strings.ChrW(1362);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Climatisation = Strings.ChrW(1364);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Ctrl_Périod_Gaz = Strings.ChrW(1480);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Risques_Pro = Strings.ChrW(1366);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Ctrl_Périod_Elec = Strings.ChrW(65740);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_DPE_plus = Strings.ChrW(1482);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Ctrl_Périod_Levage = Strings.ChrW(1484);
				// Third use of the code shared with Hotel and ZZ_US_Hotel. All three Hotel fields
				// end up holding equal one-character strings.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Hotel = Strings.ChrW(1260);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Logement_Décent = Strings.ChrW(1368);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_RT2012 = Strings.ChrW(1486);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_MdlInterne = Strings.ChrW(1370);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_HomeInspection = Strings.ChrW(1488);
				// Reuses the code of the unprefixed HomeInspection4PT, and the next line reuses
				// the code of HomeInspectionWind. For these two types the ES and unprefixed labels
				// are equal while the US labels differ.
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_HomeInspection4PT = Strings.ChrW(1268);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_HomeInspectionWind = Strings.ChrW(1270);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_DevSpe = Strings.ChrW(1372);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Amiante_Hap = Strings.ChrW(1490);
				Mdl_Traduction_Missions_Photos.C_TypesPhotoPlan.ZZ_ES_Mold = Strings.ChrW(65612);
			}
		}

		/// <summary>
		/// Holds standard texts for plans and photos in three groups, FR_, US_ and ES_. Each group
		/// has the same eleven suffixes in the same order, so a caller can pick a group by its
		/// prefix and find every suffix in it.
		/// </summary>
		internal class C_Plan_Photo_Txt_Starndards
		{
			/// <summary>
			/// Mutable static field, like all fields in this class. It is set once by the static
			/// constructor below and can be overwritten by any code in the assembly.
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

			/// <summary>
			/// The US_ group starts here and mirrors the FR_ group suffix for suffix, eleven fields
			/// in all.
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
			/// The ES_ group starts here, again with the same eleven suffixes as FR_ and US_.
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
			/// Runs before the first use of any field of this class and sets all thirty-three
			/// fields, each to the one character that Strings.ChrW returns for its code. This class
			/// is set up independently of C_TypesPhotoPlan, so reading one class does not trigger
			/// the other's constructor.
			/// </summary>
			static C_Plan_Photo_Txt_Starndards()
			{
				
				// FR_ assignments start here. Their order follows the declarations, which keeps
				// each FR_, US_ and ES_ line for the same suffix at the same position within its
				// group.
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Calque_Support_des_Calques = Strings.ChrW(1374);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Photo_Description = Strings.ChrW(1376);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Photo_Page_de_garde = Strings.ChrW(1378);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Photo_Page_de_garde_2D = Strings.ChrW(1380);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Photo_Page_de_garde_Axonometrie = Strings.ChrW(1382);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Photo_Amiante_Prelevement = Strings.ChrW(1492);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Prestation_General = Strings.ChrW(1386);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Prestation_DPE_Sans_Mension = Strings.ChrW(1494);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Prestation_DPE_Audit = Strings.ChrW(1496);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Prestation_Amiante_TVX = Strings.ChrW(1498);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.FR_Prestation_Parasites = Strings.ChrW(1500);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Calque_Support_des_Calques = Strings.ChrW(1388);
				// Same code as FR_Photo_Description, so the French and US photo description texts
				// are equal strings. Every other US_ field gets a code different from its FR_
				// counterpart.
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Photo_Description = Strings.ChrW(1376);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Photo_Page_de_garde = Strings.ChrW(1392);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Photo_Page_de_garde_2D = Strings.ChrW(1394);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Photo_Page_de_garde_Axonometrie = Strings.ChrW(1396);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Photo_Amiante_Prelevement = Strings.ChrW(1398);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Prestation_General = Strings.ChrW(1400);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Prestation_DPE_Sans_Mension = Strings.ChrW(1402);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Prestation_DPE_Audit = Strings.ChrW(1406);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Prestation_Amiante_TVX = Strings.ChrW(1408);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.US_Prestation_Parasites = Strings.ChrW(1410);
				// ES_ assignments start here. Unlike the US group, none of them repeats the code
				// of its FR_ counterpart.
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Calque_Support_des_Calques = Strings.ChrW(1412);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Photo_Description = Strings.ChrW(1414);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Photo_Page_de_garde = Strings.ChrW(1416);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Photo_Page_de_garde_2D = Strings.ChrW(1418);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Photo_Page_de_garde_Axonometrie = Strings.ChrW(1420);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Photo_Amiante_Prelevement = Strings.ChrW(1422);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Prestation_General = Strings.ChrW(1424);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Prestation_DPE_Sans_Mension = Strings.ChrW(1426);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Prestation_DPE_Audit = Strings.ChrW(1430);
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Prestation_Amiante_TVX = Strings.ChrW(1432);
				// Last assignment. After this line every field of the class holds a one-character
				// string, and it keeps that value until some other code reassigns it.
				Mdl_Traduction_Missions_Photos.C_Plan_Photo_Txt_Starndards.ES_Prestation_Parasites = Strings.ChrW(1434);
			}
		}
	}
}
