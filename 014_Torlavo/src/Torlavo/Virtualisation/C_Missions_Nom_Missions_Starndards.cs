/*
 * Holds 59 groups of three internal static string fields, each group named with the suffixes _Lng,
 * _Crt and _Init. The static constructor fills them once: it first calls
 * StringDecryptor.Initialize, StringDecryptor.InitializeRuntime and RuntimeGuard.Initialize, then
 * assigns each field the result of StringDecryptor.Decrypt called with a fixed integer. The
 * runtime runs that constructor once, before the first access to any static member, so readers of
 * these fields see assigned values without calling anything first. Several fields are filled by
 * calls with the same argument as another field, inside a group or across groups. The fields are
 * not readonly, so any code in the assembly can overwrite them after initialization.
 */
using System.Runtime.CompilerServices;
using StringProtection;
using RuntimeProtection;

namespace Torlavo.Virtualisation;

/// <summary>
/// The class has no instance members, so all of its state lives in static fields. Creating an
/// instance adds nothing, but it does trigger the static constructor if that has not run yet.
/// </summary>
internal class C_Missions_Nom_Missions_Starndards
{
	/// <summary>
	/// Each group of three is declared in the same order as the constructor assigns it, and every
	/// one of the 177 fields here is assigned exactly once there. Until the constructor finishes,
	/// each field holds the default value null.
	/// </summary>
	internal static string Amiante_DTA_Lng;

	internal static string Amiante_DTA_Crt;

	internal static string Amiante_DTA_Init;

	internal static string Amiante_Vente_Lng;

	internal static string Amiante_Vente_Crt;

	internal static string Amiante_Vente_Init;

	internal static string Amiante_Travaux_Lng;

	internal static string Amiante_Travaux_Crt;

	internal static string Amiante_Travaux_Init;

	internal static string Amiante_Demol_Lng;

	internal static string Amiante_Demol_Crt;

	internal static string Amiante_Demol_Init;

	internal static string Amiante_DAPP_Lng;

	internal static string Amiante_DAPP_Crt;

	internal static string Amiante_DAPP_Init;

	internal static string Amiante_HAP_Lng;

	internal static string Amiante_HAP_Crt;

	internal static string Amiante_HAP_Init;

	internal static string Amiante_CtrlP_Lng;

	internal static string Amiante_CtrlP_Crt;

	internal static string Amiante_CtrlP_Init;

	internal static string Amiante_Strategie_Lng;

	internal static string Amiante_Strategie_Crt;

	internal static string Amiante_Strategie_Init;

	internal static string Amiante_M_Emp_Lng;

	internal static string Amiante_M_Emp_Crt;

	internal static string Amiante_M_Emp_Init;

	/// <summary>
	/// From this group on, the _Init fields mostly get their own Decrypt argument. The Amiante
	/// groups above instead share one argument for most of their _Init fields.
	/// </summary>
	internal static string Diag_termites_Lng;

	internal static string Diag_termites_Crt;

	internal static string Diag_termites_Init;

	internal static string Diag_parasites_Lng;

	internal static string Diag_parasites_Crt;

	internal static string Diag_parasites_Init;

	internal static string Metrage_Carrez_Lng;

	internal static string Metrage_Carrez_Crt;

	internal static string Metrage_Carrez_Init;

	internal static string Mesurage_Boutin_Lng;

	internal static string Mesurage_Boutin_Crt;

	internal static string Mesurage_Boutin_Init;

	internal static string Exposition_au_plomb_CREP_Lng;

	internal static string Exposition_au_plomb_CREP_Crt;

	internal static string Exposition_au_plomb_CREP_Init;

	internal static string Assainissement_Lng;

	internal static string Assainissement_Crt;

	internal static string Assainissement_Init;

	internal static string Piscine_Lng;

	internal static string Piscine_Crt;

	internal static string Piscine_Init;

	/// <summary>
	/// In this group the _Crt and _Init fields are both assigned from Decrypt(153504). This is
	/// unlike most groups, which use a separate call with a distinct argument for each of the three
	/// fields.
	/// </summary>
	internal static string Gaz_Lng;

	internal static string Gaz_Crt;

	internal static string Gaz_Init;

	internal static string Electricite_Lng;

	internal static string Electricite_Crt;

	internal static string Electricite_Init;

	internal static string D_Technique_SRU_Lng;

	internal static string D_Technique_SRU_Crt;

	internal static string D_Technique_SRU_Init;

	internal static string Diagnostic_de_Performance_Energetique_Lng;

	internal static string Diagnostic_de_Performance_Energetique_Crt;

	internal static string Diagnostic_de_Performance_Energetique_Init;

	internal static string Pret_a_taux_zero_Lng;

	internal static string Pret_a_taux_zero_Crt;

	internal static string Pret_a_taux_zero_Init;

	internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng;

	internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt;

	internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init;

	internal static string CertifHabilitabilite_Lng;

	internal static string CertifHabilitabilite_Crt;

	internal static string CertifHabilitabilite_Init;

	internal static string Etat_des_lieux_Lng;

	internal static string Etat_des_lieux_Crt;

	internal static string Etat_des_lieux_Init;

	internal static string Diag_plomb_dans_l_eau_Lng;

	internal static string Diag_plomb_dans_l_eau_Crt;

	internal static string Diag_plomb_dans_l_eau_Init;

	internal static string Ascenseur_Lng;

	internal static string Ascenseur_Crt;

	internal static string Ascenseur_Init;

	internal static string Radon_Lng;

	internal static string Radon_Crt;

	internal static string Radon_Init;

	internal static string Incendie_Lng;

	internal static string Incendie_Crt;

	internal static string Incendie_Init;

	internal static string Diag_Handicape_Lng;

	internal static string Diag_Handicape_Crt;

	internal static string Diag_Handicape_Init;

	internal static string DRIPP_Lng;

	internal static string DRIPP_Crt;

	internal static string DRIPP_Init;

	internal static string Constat_apres_travaux_CREP_Lng;

	internal static string Constat_apres_travaux_CREP_Crt;

	internal static string Constat_apres_travaux_CREP_Init;

	internal static string Exposition_au_plomb_CREPTVX_Lng;

	internal static string Exposition_au_plomb_CREPTVX_Crt;

	internal static string Exposition_au_plomb_CREPTVX_Init;

	internal static string Diag_Performance_Numerique_Lng;

	internal static string Diag_Performance_Numerique_Crt;

	internal static string Diag_Performance_Numerique_Init;

	internal static string Infiltrometrie_Lng;

	internal static string Infiltrometrie_Crt;

	internal static string Infiltrometrie_Init;

	internal static string Amiante_ApTvx_Lng;

	internal static string Amiante_ApTvx_Crt;

	internal static string Amiante_ApTvx_Init;

	internal static string Gestion_Dechets_Lng;

	internal static string Gestion_Dechets_Crt;

	internal static string Gestion_Dechets_Init;

	internal static string Tantiemes_de_copro_Lng;

	internal static string Tantiemes_de_copro_Crt;

	internal static string Tantiemes_de_copro_Init;

	internal static string Ctrl_Climatisation_Lng;

	internal static string Ctrl_Climatisation_Crt;

	internal static string Ctrl_Climatisation_Init;

	internal static string Ctrl_Period_Gaz_Lng;

	internal static string Ctrl_Period_Gaz_Crt;

	internal static string Ctrl_Period_Gaz_Init;

	internal static string Risques_Professionnels_Lng;

	internal static string Risques_Professionnels_Crt;

	internal static string Risques_Professionnels_Init;

	internal static string Ctrl_Period_Elec_Lng;

	internal static string Ctrl_Period_Elec_Crt;

	internal static string Ctrl_Period_Elec_Init;

	internal static string Bateval_Lng;

	internal static string Bateval_Crt;

	internal static string Bateval_Init;

	internal static string Ctrl_Period_Levage_Lng;

	internal static string Ctrl_Period_Levage_Crt;

	internal static string Ctrl_Period_Levage_Init;

	internal static string Handicape_Lng;

	internal static string Handicape_Crt;

	internal static string Handicape_Init;

	internal static string Logement_Decent_Lng;

	internal static string Logement_Decent_Crt;

	internal static string Logement_Decent_Init;

	internal static string Hotel_Lng;

	internal static string Hotel_Crt;

	internal static string Hotel_Init;

	internal static string Residence_de_tourisme_Lng;

	internal static string Residence_de_tourisme_Crt;

	internal static string Residence_de_tourisme_Init;

	internal static string Camping_Lng;

	internal static string Camping_Crt;

	internal static string Camping_Init;

	internal static string Residence_de_loisir_Lng;

	internal static string Residence_de_loisir_Crt;

	internal static string Residence_de_loisir_Init;

	internal static string Village_de_vacances_Lng;

	internal static string Village_de_vacances_Crt;

	internal static string Village_de_vacances_Init;

	internal static string Residence_meublee_Lng;

	internal static string Residence_meublee_Crt;

	internal static string Residence_meublee_Init;

	internal static string Village_en_residence_de_tourisme_Lng;

	internal static string Village_en_residence_de_tourisme_Crt;

	internal static string Village_en_residence_de_tourisme_Init;

	/// <summary>
	/// The two RT2012 groups assign their _Init fields from the same argument, 268796, while their
	/// _Lng and _Crt fields each use distinct arguments.
	/// </summary>
	internal static string RT2012_av_Travaux_Lng;

	internal static string RT2012_av_Travaux_Crt;

	internal static string RT2012_av_Travaux_Init;

	internal static string RT2012_ap_Travaux_Lng;

	internal static string RT2012_ap_Travaux_Crt;

	internal static string RT2012_ap_Travaux_Init;

	internal static string MdlInterne_Lng;

	internal static string MdlInterne_Crt;

	internal static string MdlInterne_Init;

	/// <summary>
	/// The last four groups are assigned at the end of the constructor, so they are written after
	/// every other field in this class.
	/// </summary>
	internal static string HomeInspection_Lng;

	internal static string HomeInspection_Crt;

	internal static string HomeInspection_Init;

	internal static string HomeInspection_4PT_Lng;

	internal static string HomeInspection_4PT_Crt;

	internal static string HomeInspection_4PT_Init;

	internal static string HomeInspection_Wind_Lng;

	internal static string HomeInspection_Wind_Crt;

	internal static string HomeInspection_Wind_Init;

	internal static string HomeInspection_Mold_Lng;

	internal static string HomeInspection_Mold_Crt;

	internal static string HomeInspection_Mold_Init;

	/// <summary>
	/// The type initializer runs once per application domain, before any static member of this
	/// class is first read or written. The runtime serializes it, so concurrent first readers wait
	/// for it to finish. If any call in it throws, the runtime wraps the exception in a
	/// TypeInitializationException. That exception is raised again on later accesses, and the
	/// fields stay unusable for the rest of the process.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	static C_Missions_Nom_Missions_Starndards()
	{
		// These three setup calls come before the first Decrypt call, so whatever state they
		// prepare is already in place when the first field is assigned. Moving any field
		// assignment above them would change that order.
		StringDecryptor.Initialize();
		StringDecryptor.InitializeRuntime();
		// RuntimeGuard.Initialize is the last step before any field is written. If it throws, no
		// field in this class has been assigned and all of them are still null.
		RuntimeGuard.Initialize();
		// From here on, each line makes one separate Decrypt call with a constant argument and
		// stores the returned string in one field. The lines follow the declaration order, which
		// makes each group easy to match against its declaration above.
		Amiante_DTA_Lng = StringDecryptor.Decrypt(264316);
		Amiante_DTA_Crt = StringDecryptor.Decrypt(264370);
		// The argument 5310 is used for six _Init fields: Amiante_DTA, Amiante_Vente,
		// Amiante_Travaux, Amiante_Demol, Amiante_DAPP and Amiante_CtrlP. Changing the argument
		// here alters only this field, because each of those lines makes its own call.
		Amiante_DTA_Init = StringDecryptor.Decrypt(5310);
		Amiante_Vente_Lng = StringDecryptor.Decrypt(264400);
		Amiante_Vente_Crt = StringDecryptor.Decrypt(264458);
		Amiante_Vente_Init = StringDecryptor.Decrypt(5310);
		Amiante_Travaux_Lng = StringDecryptor.Decrypt(264492);
		Amiante_Travaux_Crt = StringDecryptor.Decrypt(264548);
		Amiante_Travaux_Init = StringDecryptor.Decrypt(5310);
		Amiante_Demol_Lng = StringDecryptor.Decrypt(264558);
		Amiante_Demol_Crt = StringDecryptor.Decrypt(264620);
		Amiante_Demol_Init = StringDecryptor.Decrypt(5310);
		Amiante_DAPP_Lng = StringDecryptor.Decrypt(264654);
		Amiante_DAPP_Crt = StringDecryptor.Decrypt(264726);
		Amiante_DAPP_Init = StringDecryptor.Decrypt(5310);
		Amiante_HAP_Lng = StringDecryptor.Decrypt(264758);
		Amiante_HAP_Crt = StringDecryptor.Decrypt(264784);
		// Amiante_HAP_Init does not follow the neighbouring Amiante groups. It uses its own
		// argument, 264814, instead of the 5310 shared by the _Init fields around it.
		Amiante_HAP_Init = StringDecryptor.Decrypt(264814);
		Amiante_CtrlP_Lng = StringDecryptor.Decrypt(264824);
		Amiante_CtrlP_Crt = StringDecryptor.Decrypt(264882);
		Amiante_CtrlP_Init = StringDecryptor.Decrypt(5310);
		Amiante_Strategie_Lng = StringDecryptor.Decrypt(264916);
		Amiante_Strategie_Crt = StringDecryptor.Decrypt(264970);
		// Amiante_Strategie_Init and Amiante_M_Emp_Init also use arguments of their own (265012
		// and 265120), so only six of the nine Amiante groups share 5310.
		Amiante_Strategie_Init = StringDecryptor.Decrypt(265012);
		Amiante_M_Emp_Lng = StringDecryptor.Decrypt(265020);
		Amiante_M_Emp_Crt = StringDecryptor.Decrypt(265086);
		Amiante_M_Emp_Init = StringDecryptor.Decrypt(265120);
		Diag_termites_Lng = StringDecryptor.Decrypt(265130);
		Diag_termites_Crt = StringDecryptor.Decrypt(265210);
		Diag_termites_Init = StringDecryptor.Decrypt(265240);
		Diag_parasites_Lng = StringDecryptor.Decrypt(265250);
		Diag_parasites_Crt = StringDecryptor.Decrypt(265286);
		Diag_parasites_Init = StringDecryptor.Decrypt(265318);
		Metrage_Carrez_Lng = StringDecryptor.Decrypt(265328);
		// This line uses the same argument as Metrage_Carrez_Lng just above, so both fields come
		// from two separate calls with 265328. Editing one argument would change only that field.
		Metrage_Carrez_Crt = StringDecryptor.Decrypt(265328);
		// The argument 128626 is shared by Metrage_Carrez_Init and Mesurage_Boutin_Init three
		// lines below. The two groups share their _Init argument even though their _Lng and _Crt
		// arguments differ.
		Metrage_Carrez_Init = StringDecryptor.Decrypt(128626);
		Mesurage_Boutin_Lng = StringDecryptor.Decrypt(265372);
		Mesurage_Boutin_Crt = StringDecryptor.Decrypt(265430);
		Mesurage_Boutin_Init = StringDecryptor.Decrypt(128626);
		Exposition_au_plomb_CREP_Lng = StringDecryptor.Decrypt(265474);
		Exposition_au_plomb_CREP_Crt = StringDecryptor.Decrypt(153492);
		// The argument 265530 appears three times in the constructor: here, for DRIPP_Init and for
		// Constat_apres_travaux_CREP_Init. Those three _Init fields each come from a separate call
		// with that same value.
		Exposition_au_plomb_CREP_Init = StringDecryptor.Decrypt(265530);
		Assainissement_Lng = StringDecryptor.Decrypt(265538);
		Assainissement_Crt = StringDecryptor.Decrypt(153536);
		Assainissement_Init = StringDecryptor.Decrypt(265582);
		Piscine_Lng = StringDecryptor.Decrypt(265592);
		Piscine_Crt = StringDecryptor.Decrypt(153568);
		Piscine_Init = StringDecryptor.Decrypt(265622);
		Gaz_Lng = StringDecryptor.Decrypt(265632);
		Gaz_Crt = StringDecryptor.Decrypt(153504);
		// Gaz_Crt and Gaz_Init are both assigned from Decrypt(153504), one call each, while
		// Gaz_Lng uses 265632.
		Gaz_Init = StringDecryptor.Decrypt(153504);
		Electricite_Lng = StringDecryptor.Decrypt(265682);
		Electricite_Crt = StringDecryptor.Decrypt(153632);
		Electricite_Init = StringDecryptor.Decrypt(265748);
		D_Technique_SRU_Lng = StringDecryptor.Decrypt(265758);
		D_Technique_SRU_Crt = StringDecryptor.Decrypt(265792);
		D_Technique_SRU_Init = StringDecryptor.Decrypt(153586);
		Diagnostic_de_Performance_Energetique_Lng = StringDecryptor.Decrypt(265830);
		Diagnostic_de_Performance_Energetique_Crt = StringDecryptor.Decrypt(136248);
		// As with Gaz, the _Crt and _Init fields of this group share one argument, 136248, and
		// only the _Lng field differs.
		Diagnostic_de_Performance_Energetique_Init = StringDecryptor.Decrypt(136248);
		Pret_a_taux_zero_Lng = StringDecryptor.Decrypt(265908);
		// Here the _Lng and _Crt fields share 265908, and the _Init field uses 265944. This is the
		// opposite pairing from the group just above.
		Pret_a_taux_zero_Crt = StringDecryptor.Decrypt(265908);
		Pret_a_taux_zero_Init = StringDecryptor.Decrypt(265944);
		Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = StringDecryptor.Decrypt(265954);
		Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = StringDecryptor.Decrypt(266018);
		Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = StringDecryptor.Decrypt(266044);
		CertifHabilitabilite_Lng = StringDecryptor.Decrypt(266054);
		CertifHabilitabilite_Crt = StringDecryptor.Decrypt(153658);
		CertifHabilitabilite_Init = StringDecryptor.Decrypt(266110);
		Etat_des_lieux_Lng = StringDecryptor.Decrypt(153696);
		// Etat_des_lieux_Lng and Etat_des_lieux_Crt both use 153696, which follows the same
		// _Lng/_Crt pairing as Pret_a_taux_zero.
		Etat_des_lieux_Crt = StringDecryptor.Decrypt(153696);
		Etat_des_lieux_Init = StringDecryptor.Decrypt(266120);
		Diag_plomb_dans_l_eau_Lng = StringDecryptor.Decrypt(266130);
		// Same pairing again: both fields of this group use 266130, and the _Init field uses
		// 266178.
		Diag_plomb_dans_l_eau_Crt = StringDecryptor.Decrypt(266130);
		Diag_plomb_dans_l_eau_Init = StringDecryptor.Decrypt(266178);
		Ascenseur_Lng = StringDecryptor.Decrypt(266188);
		Ascenseur_Crt = StringDecryptor.Decrypt(153610);
		Ascenseur_Init = StringDecryptor.Decrypt(266222);
		Radon_Lng = StringDecryptor.Decrypt(266232);
		Radon_Crt = StringDecryptor.Decrypt(153596);
		Radon_Init = StringDecryptor.Decrypt(266258);
		Incendie_Lng = StringDecryptor.Decrypt(266268);
		Incendie_Crt = StringDecryptor.Decrypt(266300);
		Incendie_Init = StringDecryptor.Decrypt(266342);
		Diag_Handicape_Lng = StringDecryptor.Decrypt(266352);
		Diag_Handicape_Crt = StringDecryptor.Decrypt(266416);
		Diag_Handicape_Init = StringDecryptor.Decrypt(266460);
		DRIPP_Lng = StringDecryptor.Decrypt(266470);
		DRIPP_Crt = StringDecryptor.Decrypt(266528);
		// DRIPP_Init reuses 265530 from Exposition_au_plomb_CREP_Init, as does
		// Constat_apres_travaux_CREP_Init three lines below.
		DRIPP_Init = StringDecryptor.Decrypt(265530);
		Constat_apres_travaux_CREP_Lng = StringDecryptor.Decrypt(266542);
		Constat_apres_travaux_CREP_Crt = StringDecryptor.Decrypt(266604);
		Constat_apres_travaux_CREP_Init = StringDecryptor.Decrypt(265530);
		Exposition_au_plomb_CREPTVX_Lng = StringDecryptor.Decrypt(266628);
		Exposition_au_plomb_CREPTVX_Crt = StringDecryptor.Decrypt(266670);
		Exposition_au_plomb_CREPTVX_Init = StringDecryptor.Decrypt(266682);
		Diag_Performance_Numerique_Lng = StringDecryptor.Decrypt(266694);
		Diag_Performance_Numerique_Crt = StringDecryptor.Decrypt(266752);
		Diag_Performance_Numerique_Init = StringDecryptor.Decrypt(266798);
		Infiltrometrie_Lng = StringDecryptor.Decrypt(266808);
		// Infiltrometrie_Lng and Infiltrometrie_Crt share 266808, so the group needs only two
		// distinct arguments across its three fields.
		Infiltrometrie_Crt = StringDecryptor.Decrypt(266808);
		Infiltrometrie_Init = StringDecryptor.Decrypt(266840);
		Amiante_ApTvx_Lng = StringDecryptor.Decrypt(266850);
		Amiante_ApTvx_Crt = StringDecryptor.Decrypt(266900);
		Amiante_ApTvx_Init = StringDecryptor.Decrypt(266934);
		Gestion_Dechets_Lng = StringDecryptor.Decrypt(266944);
		Gestion_Dechets_Crt = StringDecryptor.Decrypt(266998);
		Gestion_Dechets_Init = StringDecryptor.Decrypt(267046);
		Tantiemes_de_copro_Lng = StringDecryptor.Decrypt(267056);
		Tantiemes_de_copro_Crt = StringDecryptor.Decrypt(267108);
		Tantiemes_de_copro_Init = StringDecryptor.Decrypt(267154);
		Ctrl_Climatisation_Lng = StringDecryptor.Decrypt(267164);
		// Ctrl_Climatisation_Lng and Ctrl_Climatisation_Crt share 267164. The _Init field uses
		// 267212.
		Ctrl_Climatisation_Crt = StringDecryptor.Decrypt(267164);
		Ctrl_Climatisation_Init = StringDecryptor.Decrypt(267212);
		Ctrl_Period_Gaz_Lng = StringDecryptor.Decrypt(267224);
		Ctrl_Period_Gaz_Crt = StringDecryptor.Decrypt(267274);
		Ctrl_Period_Gaz_Init = StringDecryptor.Decrypt(267318);
		Risques_Professionnels_Lng = StringDecryptor.Decrypt(267328);
		Risques_Professionnels_Crt = StringDecryptor.Decrypt(267412);
		Risques_Professionnels_Init = StringDecryptor.Decrypt(267460);
		Ctrl_Period_Elec_Lng = StringDecryptor.Decrypt(267468);
		Ctrl_Period_Elec_Crt = StringDecryptor.Decrypt(267532);
		Ctrl_Period_Elec_Init = StringDecryptor.Decrypt(267580);
		Bateval_Lng = StringDecryptor.Decrypt(267590);
		// Bateval_Lng and Bateval_Crt share 267590. The _Init field uses 267628.
		Bateval_Crt = StringDecryptor.Decrypt(267590);
		Bateval_Init = StringDecryptor.Decrypt(267628);
		Ctrl_Period_Levage_Lng = StringDecryptor.Decrypt(267642);
		Ctrl_Period_Levage_Crt = StringDecryptor.Decrypt(267698);
		Ctrl_Period_Levage_Init = StringDecryptor.Decrypt(267742);
		Handicape_Lng = StringDecryptor.Decrypt(267752);
		Handicape_Crt = StringDecryptor.Decrypt(267786);
		Handicape_Init = StringDecryptor.Decrypt(267832);
		Logement_Decent_Lng = StringDecryptor.Decrypt(267844);
		Logement_Decent_Crt = StringDecryptor.Decrypt(267890);
		Logement_Decent_Init = StringDecryptor.Decrypt(267924);
		Hotel_Lng = StringDecryptor.Decrypt(267932);
		Hotel_Crt = StringDecryptor.Decrypt(267974);
		Hotel_Init = StringDecryptor.Decrypt(268024);
		Residence_de_tourisme_Lng = StringDecryptor.Decrypt(268032);
		Residence_de_tourisme_Crt = StringDecryptor.Decrypt(268084);
		Residence_de_tourisme_Init = StringDecryptor.Decrypt(268136);
		Camping_Lng = StringDecryptor.Decrypt(268146);
		// Camping_Lng and Camping_Crt share 268146. The _Init field uses 268176.
		Camping_Crt = StringDecryptor.Decrypt(268146);
		Camping_Init = StringDecryptor.Decrypt(268176);
		Residence_de_loisir_Lng = StringDecryptor.Decrypt(268184);
		Residence_de_loisir_Crt = StringDecryptor.Decrypt(268232);
		Residence_de_loisir_Init = StringDecryptor.Decrypt(268286);
		Village_de_vacances_Lng = StringDecryptor.Decrypt(268296);
		Village_de_vacances_Crt = StringDecryptor.Decrypt(268352);
		Village_de_vacances_Init = StringDecryptor.Decrypt(268406);
		Residence_meublee_Lng = StringDecryptor.Decrypt(268416);
		Residence_meublee_Crt = StringDecryptor.Decrypt(268466);
		Residence_meublee_Init = StringDecryptor.Decrypt(268516);
		Village_en_residence_de_tourisme_Lng = StringDecryptor.Decrypt(268524);
		Village_en_residence_de_tourisme_Crt = StringDecryptor.Decrypt(268604);
		Village_en_residence_de_tourisme_Init = StringDecryptor.Decrypt(268684);
		RT2012_av_Travaux_Lng = StringDecryptor.Decrypt(268696);
		RT2012_av_Travaux_Crt = StringDecryptor.Decrypt(268764);
		RT2012_av_Travaux_Init = StringDecryptor.Decrypt(268796);
		RT2012_ap_Travaux_Lng = StringDecryptor.Decrypt(268804);
		RT2012_ap_Travaux_Crt = StringDecryptor.Decrypt(268872);
		// RT2012_ap_Travaux_Init reuses 268796 from RT2012_av_Travaux_Init three lines above. The
		// _Lng and _Crt fields of the two groups keep separate arguments.
		RT2012_ap_Travaux_Init = StringDecryptor.Decrypt(268796);
		MdlInterne_Lng = StringDecryptor.Decrypt(268904);
		MdlInterne_Crt = StringDecryptor.Decrypt(268970);
		MdlInterne_Init = StringDecryptor.Decrypt(269002);
		HomeInspection_Lng = StringDecryptor.Decrypt(269010);
		HomeInspection_Crt = StringDecryptor.Decrypt(269074);
		HomeInspection_Init = StringDecryptor.Decrypt(269114);
		HomeInspection_4PT_Lng = StringDecryptor.Decrypt(269128);
		HomeInspection_4PT_Crt = StringDecryptor.Decrypt(269218);
		HomeInspection_4PT_Init = StringDecryptor.Decrypt(269250);
		HomeInspection_Wind_Lng = StringDecryptor.Decrypt(269260);
		HomeInspection_Wind_Crt = StringDecryptor.Decrypt(269312);
		HomeInspection_Wind_Init = StringDecryptor.Decrypt(269354);
		HomeInspection_Mold_Lng = StringDecryptor.Decrypt(269368);
		// HomeInspection_Mold_Lng and HomeInspection_Mold_Crt share 269368. After the _Init
		// assignment below, the constructor returns and all 177 fields hold their assigned values
		// for every later reader.
		HomeInspection_Mold_Crt = StringDecryptor.Decrypt(269368);
		HomeInspection_Mold_Init = StringDecryptor.Decrypt(269402);
	}
}
