/*
 * Holds a set of label strings per mission kind as static fields, three per kind, with the
 * suffixes _Lng, _Crt and _Init. The _Lng and _Crt fields depend on
 * S_Etendu_Custom.W_Est_Compile_en_KPH. When that flag equals false they take the fixed literal
 * written here; otherwise they take the matching Resource_Misc member. The _Init fields ignore the
 * flag and read Resource_Misc in both cases. All values are computed once by the static field
 * initializers, in textual order, when the class is initialized, and nothing here recomputes them,
 * so callers simply read the fields.
 */
namespace Torlavo.Virtualisation;

/// <summary>
/// Only static fields, all internal and none readonly or const. Any code in the assembly can
/// overwrite one, and every later reader then sees the new value. Each mission uses three fields
/// with a shared prefix. Adding a mission means adding all three and keeping the conditional shape
/// for _Lng and _Crt.
/// </summary>
internal class C_Missions_Nom_Missions_Starndards
{
	/// <summary>
	/// Worked example of the pattern: with W_Est_Compile_en_KPH equal to false, Amiante_DTA_Lng
	/// holds the literal "DTA Amiante". Otherwise it holds whatever
	/// Resource_Misc.Amiante__cl__occ___DTA__crochets_ yields at initialization. The flag is read
	/// only at that moment, so changing it later leaves this field unchanged.
	/// </summary>
	internal static string? Amiante_DTA_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DTA Amiante" : Resource_Misc.Amiante__cl__occ___DTA__crochets_;
	/// <summary>
	/// In the resource branch, _Crt reads the same Resource_Misc member as _Lng, so the two fields
	/// differ only while the flag is false. The same holds for every Amiante entry down to
	/// Amiante_M_Emp.
	/// </summary>
	internal static string? Amiante_DTA_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DTA AMT" : Resource_Misc.Amiante__cl__occ___DTA__crochets_;
	/// <summary>
	/// This field and Amiante_Vente_Init are declared as non-nullable string, unlike all the
	/// others. Nullable analysis therefore treats them as never null, although their value still
	/// comes straight from Resource_Misc.
	/// </summary>
	internal static string Amiante_DTA_Init = Resource_Misc.DTA;
	/// <summary>
	/// Nothing checks what the resource branch returns. A null or empty value from Resource_Misc is
	/// stored as is, which fits the string? type of these fields.
	/// </summary>
	internal static string? Amiante_Vente_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Amiante DTI Vente" : Resource_Misc.Amiante__cl__occ___DTI_Vente__crochets_;
	internal static string? Amiante_Vente_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DTI AMT" : Resource_Misc.Amiante__cl__occ___DTI_Vente__crochets_;
	/// <summary>
	/// Resource_Misc.DTA is the _Init value of six Amiante entries: DTA, Vente, Travaux, Demol,
	/// DAPP and CtrlP. The _Init value alone therefore doesn't tell these apart. HAP, Strategie and
	/// M_Emp read their own members instead.
	/// </summary>
	internal static string Amiante_Vente_Init = Resource_Misc.DTA;
	internal static string? Amiante_Travaux_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DTI Amiante" : Resource_Misc.Amiante__cl__occ___DTI__crochets_;
	internal static string? Amiante_Travaux_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DTI AMT" : Resource_Misc.Amiante__cl__occ___DTI__crochets_;
	internal static string? Amiante_Travaux_Init = Resource_Misc.DTA;
	internal static string? Amiante_Demol_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Amiante DTIP Dmo" : Resource_Misc.Amiante__cl__occ___DTIP_Dmo__crochets_;
	internal static string? Amiante_Demol_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DTIP AMT" : Resource_Misc.Amiante__cl__occ___DTIP_Dmo__crochets_;
	internal static string? Amiante_Demol_Init = Resource_Misc.DTA;
	internal static string? Amiante_DAPP_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DAPP Amiante" : Resource_Misc.Amiante__cl__occ___DAPP__crochets_;
	internal static string? Amiante_DAPP_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DAPP AMT" : Resource_Misc.Amiante__cl__occ___DAPP__crochets_;
	internal static string? Amiante_DAPP_Init = Resource_Misc.DTA;
	internal static string? Amiante_HAP_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HAP Amiante" : Resource_Misc.Amiante__cl__occ___HAP__crochets_;
	internal static string? Amiante_HAP_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HAP AMT" : Resource_Misc.Amiante__cl__occ___HAP__crochets_;
	internal static string? Amiante_HAP_Init = Resource_Misc.HAP;
	internal static string? Amiante_CtrlP_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Ctrl Peri Amiante" : Resource_Misc.Amiante__cl__occ___Ctrl_Periodique__crochets_;
	internal static string? Amiante_CtrlP_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CTRLP AMT" : Resource_Misc.Amiante__cl__occ___Ctrl_Periodique__crochets_;
	internal static string? Amiante_CtrlP_Init = Resource_Misc.DTA;
	internal static string? Amiante_Strategie_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Amiante Strat Echantillon" : Resource_Misc.Amiante_Strategie__cl__occ___Strategie_Echantillonnage__crochets_;
	internal static string? Amiante_Strategie_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "StratE AMT" : Resource_Misc.Amiante_Strategie__cl__occ___Strategie_Echantillonnage__crochets_;
	internal static string? Amiante_Strategie_Init = Resource_Misc.StratE;
	internal static string? Amiante_M_Emp_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Amiante Mise en Empoussiérage" : Resource_Misc.Amiante_ME__cl__occ___Mise_en_Empoussierage__crochets_;
	internal static string? Amiante_M_Emp_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "MtE AMT" : Resource_Misc.Amiante_ME__cl__occ___Mise_en_Empoussierage__crochets_;
	internal static string? Amiante_M_Emp_Init = Resource_Misc.E_MtE;
	/// <summary>
	/// Diag_termites and Diag_parasites keep the Amiante shape: one resource member for both _Lng
	/// and _Crt, and a separate member for _Init.
	/// </summary>
	internal static string? Diag_termites_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Termites" : Resource_Misc.TER__cl__occ___Termites__crochets_;
	internal static string? Diag_termites_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "TERMITE" : Resource_Misc.TER__cl__occ___Termites__crochets_;
	internal static string? Diag_termites_Init = Resource_Misc.TER;
	internal static string? Diag_parasites_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Parasites" : Resource_Misc.MERU__cl__occ___Parasites__crochets_;
	internal static string? Diag_parasites_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "PARASI" : Resource_Misc.MERU__cl__occ___Parasites__crochets_;
	internal static string? Diag_parasites_Init = Resource_Misc.MERU;
	/// <summary>
	/// Metrage_Carrez reverses the Amiante shape. The literal branch gives both fields "Métrage",
	/// while the resource branch reads two different members, LenMtA and LenMt, so the two fields
	/// can differ only when the flag is not false.
	/// </summary>
	internal static string? Metrage_Carrez_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Métrage" : Resource_Misc.LenMtA;
	internal static string? Metrage_Carrez_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Métrage" : Resource_Misc.LenMt;
	internal static string? Metrage_Carrez_Init = Resource_Misc.Metrage;
	internal static string? Mesurage_Boutin_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Mesurage" : Resource_Misc.LenMsu;
	internal static string? Mesurage_Boutin_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Mesurage" : Resource_Misc.LenMsu;
	/// <summary>
	/// This _Init reuses Resource_Misc.Metrage, the same member as Metrage_Carrez_Init, while
	/// Mesurage_Boutin's _Lng and _Crt both read LenMsu.
	/// </summary>
	internal static string? Mesurage_Boutin_Init = Resource_Misc.Metrage;
	internal static string? Exposition_au_plomb_CREP_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Plomb CREP" : Resource_Misc.Exposition_au_plomb_CREP;
	internal static string? Exposition_au_plomb_CREP_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Plomb CREP" : Resource_Misc.Exposition_au_plomb_CREP;
	/// <summary>
	/// The same member, Resource_Misc._210610Plomb, is also the _Init value of
	/// Exposition_au_plomb_CREPTVX further down.
	/// </summary>
	internal static string? Exposition_au_plomb_CREP_Init = Resource_Misc._210610Plomb;
	internal static string? Assainissement_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Assainissement" : Resource_Misc.Assainissement;
	internal static string? Assainissement_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Assainissement" : Resource_Misc.Assainissement;
	internal static string? Assainissement_Init = Resource_Misc.Assainissement_Courts;
	internal static string? Piscine_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Piscine" : Resource_Misc.Piscines;
	internal static string? Piscine_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Piscine" : Resource_Misc.Piscines;
	internal static string? Piscine_Init = Resource_Misc.Piscine_Courts;
	internal static string? Gaz_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Gaz" : Resource_Misc.Gaz;
	internal static string? Gaz_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Gaz" : Resource_Misc.Gaz;
	internal static string? Gaz_Init = Resource_Misc.GAZ;
	internal static string? Electricite_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Electricite" : Resource_Misc.Electricite;
	internal static string? Electricite_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Electricite" : Resource_Misc.Electricite;
	internal static string? Electricite_Init = Resource_Misc.Electricite_Courts;
	internal static string? PPPT_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Plomb PPPT" : Resource_Misc.PPPT_Diagnostic_plomb_avant_travaux;
	internal static string? PPPT_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Plomb PPPT" : Resource_Misc.PPPT_Diagnostic_plomb_avant_travaux;
	internal static string? PPPT_Init = Resource_Misc.PPPT;
	/// <summary>
	/// For D_Technique_SRU the literals differ ("SRU" for _Lng, "D_SRU" for _Crt), while the
	/// resource branch gives both fields Resource_Misc.D_Technique.
	/// </summary>
	internal static string? D_Technique_SRU_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "SRU" : Resource_Misc.D_Technique;
	internal static string? D_Technique_SRU_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "D_SRU" : Resource_Misc.D_Technique;
	internal static string? D_Technique_SRU_Init = Resource_Misc.D_SRU;
	internal static string? Diagnostic_de_Performance_Energetique_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DPE" : Resource_Misc.Diagnostic_de_Performance_Energetique;
	internal static string? Diagnostic_de_Performance_Energetique_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DPE" : Resource_Misc.Diagnostic_de_Performance_Energetique;
	internal static string? Diagnostic_de_Performance_Energetique_Init = Resource_Misc.Short_Diagnostic_de_Performance_Energetique;
	internal static string? Pret_a_taux_zero_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Prêt à Taux Zéro" : Resource_Misc.Pret_a_taux_zero;
	internal static string? Pret_a_taux_zero_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Prêt à Taux Zéro" : Resource_Misc.Pret_a_taux_zero;
	internal static string? Pret_a_taux_zero_Init = Resource_Misc.PTZ;
	/// <summary>
	/// The literals differ by one letter, "ERNMET" against "ERNMT", but in the resource branch both
	/// fields read Etats_des_risques_miniers_et_technologiques. _Init reads a separate member.
	/// </summary>
	internal static string? Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "ERNMET" : Resource_Misc.Etats_des_risques_miniers_et_technologiques;
	internal static string? Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "ERNMT" : Resource_Misc.Etats_des_risques_miniers_et_technologiques;
	internal static string? Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = Resource_Misc.ERNMT_Etat_des_Risques_Naturels;
	internal static string? CertifHabilitabilite_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CertifHabitabilite" : Resource_Misc.CertifHabitabilite;
	/// <summary>
	/// Both CertifHabilitabilite fields share one literal. In the resource branch, however, _Crt
	/// reads Resource_Misc.Certif, while _Lng and _Init both read CertifHabitabilite.
	/// </summary>
	internal static string? CertifHabilitabilite_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CertifHabitabilite" : Resource_Misc.Certif;
	internal static string? CertifHabilitabilite_Init = Resource_Misc.CertifHabitabilite;
	internal static string? Etat_des_lieux_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Etat_des__lieux" : Resource_Misc.Etat_des_lieux;
	internal static string? Etat_des_lieux_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Etat_des__lieux" : Resource_Misc.Etat_des_lieux;
	internal static string? Etat_des_lieux_Init = Resource_Misc.Etat_des_lieux;
	internal static string? Diag_plomb_dans_l_eau_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Diag_plomb_dans_l_eau" : Resource_Misc.Diagnostic_plomb_eau;
	internal static string? Diag_plomb_dans_l_eau_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Diag_plomb_dans_l_eau" : Resource_Misc.Diagnostic_plomb_eau;
	internal static string? Diag_plomb_dans_l_eau_Init = Resource_Misc.Eau_plomb___Diagnostic_plomb_eau_potable;
	/// <summary>
	/// Ascenseur and Radon each use a single Resource_Misc member for all three fields. In the
	/// resource branch their _Lng, _Crt and _Init values are therefore equal.
	/// </summary>
	internal static string? Ascenseur_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Ascenseur" : Resource_Misc.Ascenseur;
	internal static string? Ascenseur_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Ascenseur" : Resource_Misc.Ascenseur;
	internal static string? Ascenseur_Init = Resource_Misc.Ascenseur;
	internal static string? Radon_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Radon" : Resource_Misc.Radon;
	internal static string? Radon_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Radon" : Resource_Misc.Radon;
	internal static string? Radon_Init = Resource_Misc.Radon;
	internal static string? Incendie_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Incendie" : Resource_Misc.Incendie;
	/// <summary>
	/// Only this field of the Incendie entry reads Incendie_2. _Lng and _Init share
	/// Resource_Misc.Incendie.
	/// </summary>
	internal static string? Incendie_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Incendie" : Resource_Misc.Incendie_2;
	internal static string? Incendie_Init = Resource_Misc.Incendie;
	/// <summary>
	/// The literal "Handicape" is also used by the separate Handicape entry below. In the literal
	/// branch, the _Lng and _Crt values of the two entries are equal strings, though their resource
	/// members and _Init values differ.
	/// </summary>
	internal static string? Diag_Handicape_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Handicape" : Resource_Misc.Diagnostic_Observatoire_CAUE43__cl__occ_handicape_deficient_physique_autonome__crochets__dash__cl__occ__cl__occ_cl_occ_cl_occ_publics_cl_occ_cl_occ__cl__occ__crochets_;
	internal static string? Diag_Handicape_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Handicape" : Resource_Misc.Diagnostic_Observatoire_CAUE43__cl__occ_handicape_deficient_physique_autonome__crochets__dash__cl__occ__cl__occ_cl_occ_cl_occ_publics_cl_occ_cl_occ__cl__occ__crochets_;
	internal static string? Diag_Handicape_Init = Resource_Misc.Handicape;
	/// <summary>
	/// DRIPP reads one dedicated member for both _Lng and _Crt, but its _Init reads
	/// Resource_Misc.PPPT, the same member as PPPT_Init.
	/// </summary>
	internal static string? DRIPP_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DRIPP" : Resource_Misc.DRIPP_Rapport_d_intervention_plomb_apres_travaux;
	internal static string? DRIPP_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DRIPP" : Resource_Misc.DRIPP_Rapport_d_intervention_plomb_apres_travaux;
	internal static string? DRIPP_Init = Resource_Misc.PPPT;

	/// <summary>
	/// The initializer runs onto the next line, and the semicolon there ends the declaration, so
	/// the whole ternary is the initializer. Both Constat fields use the same literal and the same
	/// resource member.
	/// </summary>
	internal static string? Constat_apres_travaux_CREP_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Constat_apres_travaux__cl__occ__cl__occ_CREP_cl_occ_cl_occ_" : Resource_Misc.Constat_apres_travaux__cl__occ_Conv_populations_cl__occ_CREP_cl_occ
		;

	internal static string? Constat_apres_travaux_CREP_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Constat_apres_travaux__cl__occ__cl__occ_CREP_cl_occ_cl_occ_" : Resource_Misc.Constat_apres_travaux__cl__occ_Conv_populations_cl__occ_CREP_cl_occ
		;

	/// <summary>
	/// This is the third entry whose _Init reads Resource_Misc.PPPT, after PPPT and DRIPP. The
	/// _Init values of all three entries are therefore equal.
	/// </summary>
	internal static string? Constat_apres_travaux_CREP_Init = Resource_Misc.PPPT;

	internal static string? Exposition_au_plomb_CREPTVX_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Expo_au_plomb_CREPTVX" : Resource_Misc.Exposition_au_plomb_CREPTVX;
	internal static string? Exposition_au_plomb_CREPTVX_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Expo_au_plomb_CREPTVX" : Resource_Misc.Exposition_au_plomb_CREPTVX;
	internal static string? Exposition_au_plomb_CREPTVX_Init = Resource_Misc._210610Plomb;
	internal static string? Diag_Performance_Numerique_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Diag_Performance_Numerique" : Resource_Misc.Diagnostic_de_Performance_Numerique;
	internal static string? Diag_Performance_Numerique_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Diag_Performance_Numerique" : Resource_Misc.Diagnostic_de_Performance_Numerique;

	/// <summary>
	/// This is the only _Init value built by concatenation: the Resource_Misc member followed by a
	/// fixed suffix. C# concatenation treats a null operand as empty, so this field is never null.
	/// If the member were null, the field would hold only the suffix, starting with its leading
	/// space.
	/// </summary>
	internal static string? Diag_Performance_Numerique_Init = Resource_Misc.Diagnostic_de_Performance_Numerique + " : bilan de la performance carbone avant travaux";

	/// <summary>
	/// Infiltrometrie reads one Resource_Misc member for all three fields, so only the literal
	/// branch can make _Lng and _Crt differ from _Init.
	/// </summary>
	internal static string? Infiltrometrie_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Infiltrometrie" : Resource_Misc.Infiltrometrie;

	internal static string? Infiltrometrie_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Infiltrometrie" : Resource_Misc.Infiltrometrie;

	internal static string? Infiltrometrie_Init = Resource_Misc.Infiltrometrie;
	/// <summary>
	/// Unlike the earlier Amiante entries, Amiante_ApTvx reads separate members for _Lng and _Crt
	/// (Amiante_ApTvx_Var_Lng and Amiante_ApTvx_Var_Crt), while its two literals are identical.
	/// </summary>
	internal static string? Amiante_ApTvx_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "RA_Amiante_ApTvx" : Resource_Misc.Amiante_ApTvx_Var_Lng;
	internal static string? Amiante_ApTvx_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "RA_Amiante_ApTvx" : Resource_Misc.Amiante_ApTvx_Var_Crt;
	internal static string? Amiante_ApTvx_Init = Resource_Misc.RA_Amiante_ApTvx;
	internal static string? Gestion_Dechets_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "BSD" : Resource_Misc.Bordereau_de_suivi_des_dechets;
	/// <summary>
	/// The _Crt literal is longer than the _Lng literal "BSD". In the resource branch, both fields
	/// read Bordereau_de_suivi_des_dechets, and _Init reads BSD_Bordereau_de_suivi_des_dechets.
	/// </summary>
	internal static string? Gestion_Dechets_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "BSD gestion des dechets" : Resource_Misc.Bordereau_de_suivi_des_dechets;
	internal static string? Gestion_Dechets_Init = Resource_Misc.BSD_Bordereau_de_suivi_des_dechets;
	internal static string? Tantiemes_de_copro_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Tantieme_de_copro" : Resource_Misc.Tantiemes_de_copropriete_Amiante;
	internal static string? Tantiemes_de_copro_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Tantieme_de_copro" : Resource_Misc.Tantiemes_de_copropriete_Amiante;
	internal static string? Tantiemes_de_copro_Init = Resource_Misc.Tantieme_de_copro;
	/// <summary>
	/// Ctrl_Climatisation, Ctrl_Period_Gaz and Ctrl_Period_Elec each read one Resource_Misc member
	/// for all three fields. In the resource branch their three values are equal.
	/// </summary>
	internal static string? Ctrl_Climatisation_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Climatisation" : Resource_Misc.Controle_Periodique_de_Climatisation;
	internal static string? Ctrl_Climatisation_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Climatisation" : Resource_Misc.Controle_Periodique_de_Climatisation;
	internal static string? Ctrl_Climatisation_Init = Resource_Misc.Controle_Periodique_de_Climatisation;
	internal static string? Ctrl_Period_Gaz_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CpGaz" : Resource_Misc.Controle_Periodique_de_Gaz;
	internal static string? Ctrl_Period_Gaz_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CpGaz" : Resource_Misc.Controle_Periodique_de_Gaz;
	internal static string? Ctrl_Period_Gaz_Init = Resource_Misc.Controle_Periodique_de_Gaz;
	internal static string? Risques_Professionnels_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Risques_professionnels" : Resource_Misc.Risques_professionnels;
	/// <summary>
	/// Only _Crt reads Risques_professionnels_en_abrege. _Lng and _Init share
	/// Risques_professionnels.
	/// </summary>
	internal static string? Risques_Professionnels_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Risques_professionnels" : Resource_Misc.Risques_professionnels_en_abrege;
	internal static string? Risques_Professionnels_Init = Resource_Misc.Risques_professionnels;
	internal static string? Ctrl_Period_Elec_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CtrlPeriod_Elec" : Resource_Misc.Controle_Periodique_des_Installations_Electriques;
	internal static string? Ctrl_Period_Elec_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CtrlPeriod_Elec" : Resource_Misc.Controle_Periodique_des_Installations_Electriques;
	internal static string? Ctrl_Period_Elec_Init = Resource_Misc.Controle_Periodique_des_Installations_Electriques;
	/// <summary>
	/// In the resource branch, Bateval's _Lng and _Crt read one member, and _Init reads a different
	/// one, Resource_Misc.Bateval.
	/// </summary>
	internal static string? Bateval_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Bateval" : Resource_Misc.Bateval__slash__1970_cl__occ_leverage;
	internal static string? Bateval_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Bateval" : Resource_Misc.Bateval__slash__1970_cl__occ_leverage;
	internal static string? Bateval_Init = Resource_Misc.Bateval;
	/// <summary>
	/// Ctrl_Period_Levage differs between _Lng and _Crt in both branches: the literals "CpLev" and
	/// "Levage", and the members CP_Levage_cl__occ_gr_3344_cl__occ and
	/// Controle_Periodique_de_Levage. _Init shares the _Crt member.
	/// </summary>
	internal static string? Ctrl_Period_Levage_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "CpLev" : Resource_Misc.CP_Levage_cl__occ_gr_3344_cl__occ;
	internal static string? Ctrl_Period_Levage_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Levage" : Resource_Misc.Controle_Periodique_de_Levage;
	internal static string? Ctrl_Period_Levage_Init = Resource_Misc.Controle_Periodique_de_Levage;
	/// <summary>
	/// All three Handicape fields read DIAG_HAND_cl__occ_gr_1004_cl__occ, so they are equal in the
	/// resource branch.
	/// </summary>
	internal static string? Handicape_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Handicape" : Resource_Misc.DIAG_HAND_cl__occ_gr_1004_cl__occ;
	internal static string? Handicape_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Handicape" : Resource_Misc.DIAG_HAND_cl__occ_gr_1004_cl__occ;
	internal static string? Handicape_Init = Resource_Misc.DIAG_HAND_cl__occ_gr_1004_cl__occ;
	/// <summary>
	/// Logement_Decent reads the single member DIP_Diagnostic_Initial_Performance__slash__Decennale
	/// for all three fields, with "DIP" as its literal.
	/// </summary>
	internal static string? Logement_Decent_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DIP" : Resource_Misc.DIP_Diagnostic_Initial_Performance__slash__Decennale;
	internal static string? Logement_Decent_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "DIP" : Resource_Misc.DIP_Diagnostic_Initial_Performance__slash__Decennale;
	internal static string? Logement_Decent_Init = Resource_Misc.DIP_Diagnostic_Initial_Performance__slash__Decennale;
	/// <summary>
	/// The seven entries from Hotel to Village_en_residence_de_tourisme read Resource_Misc.Keog for
	/// every field. In the resource branch all 21 of these fields hold the same value, and the
	/// seven _Init fields hold it regardless of the flag.
	/// </summary>
	internal static string? Hotel_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Hotel" : Resource_Misc.Keog;
	internal static string? Hotel_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Hotel" : Resource_Misc.Keog;
	internal static string? Hotel_Init = Resource_Misc.Keog;
	internal static string? Residence_de_tourisme_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Hotel" : Resource_Misc.Keog;
	internal static string? Residence_de_tourisme_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Hotel" : Resource_Misc.Keog;
	internal static string? Residence_de_tourisme_Init = Resource_Misc.Keog;
	internal static string? Camping_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Camping" : Resource_Misc.Keog;
	internal static string? Camping_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Camping" : Resource_Misc.Keog;
	internal static string? Camping_Init = Resource_Misc.Keog;
	internal static string? Residence_de_loisir_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Residence_de_loisir" : Resource_Misc.Keog;
	internal static string? Residence_de_loisir_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Residence_de_loisir" : Resource_Misc.Keog;
	internal static string? Residence_de_loisir_Init = Resource_Misc.Keog;
	internal static string? Village_de_vacances_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Village_de_vacances" : Resource_Misc.Keog;
	internal static string? Village_de_vacances_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Village_de_vacances" : Resource_Misc.Keog;
	internal static string? Village_de_vacances_Init = Resource_Misc.Keog;
	internal static string? Residence_meublee_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Residence_meublee" : Resource_Misc.Keog;
	internal static string? Residence_meublee_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Residence_meublee" : Resource_Misc.Keog;
	internal static string? Residence_meublee_Init = Resource_Misc.Keog;
	internal static string? Village_en_residence_de_tourisme_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Village_en_residence_de_tourisme" : Resource_Misc.Keog;
	internal static string? Village_en_residence_de_tourisme_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "Village_en_residence_de_tourisme" : Resource_Misc.Keog;
	internal static string? Village_en_residence_de_tourisme_Init = Resource_Misc.Keog;
	/// <summary>
	/// RT2012_av_Travaux and RT2012_ap_Travaux both read RT2012 for _Lng and _Crt and RT_2012 for
	/// _Init. In the resource branch the two entries can't be told apart by value; only their
	/// literals differ.
	/// </summary>
	internal static string? RT2012_av_Travaux_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "RT2012_av_Travaux" : Resource_Misc.RT2012;
	internal static string? RT2012_av_Travaux_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "RT2012_av_Travaux" : Resource_Misc.RT2012;
	internal static string? RT2012_av_Travaux_Init = Resource_Misc.RT_2012;
	internal static string? RT2012_ap_Travaux_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "RT2012_ap_Travaux" : Resource_Misc.RT2012;
	internal static string? RT2012_ap_Travaux_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "RT2012_ap_Travaux" : Resource_Misc.RT2012;
	internal static string? RT2012_ap_Travaux_Init = Resource_Misc.RT_2012;
	/// <summary>
	/// MdlInterne reads MDL_Formulaire_Interne for all three fields.
	/// </summary>
	internal static string? MdlInterne_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "MDL_Interne" : Resource_Misc.MDL_Formulaire_Interne;
	internal static string? MdlInterne_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "MDL_Interne" : Resource_Misc.MDL_Formulaire_Interne;
	internal static string? MdlInterne_Init = Resource_Misc.MDL_Formulaire_Interne;

	/// <summary>
	/// HomeInspection's _Lng and _Crt read Home_Inspection, while _Init reads a separately named
	/// member, HomeInspection.
	/// </summary>
	internal static string? HomeInspection_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection" : Resource_Misc.Home_Inspection;
	internal static string? HomeInspection_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection" : Resource_Misc.Home_Inspection;
	internal static string? HomeInspection_Init = Resource_Misc.HomeInspection;
	/// <summary>
	/// For HomeInspection_4PT, _Lng and _Crt read Home_Inspection_4_Pr_cl__occ_tes, while _Init
	/// reads Home_Inspection_4PT.
	/// </summary>
	internal static string? HomeInspection_4PT_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection_4PT" : Resource_Misc.Home_Inspection_4_Pr_cl__occ_tes;
	internal static string? HomeInspection_4PT_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection_4pT" : Resource_Misc.Home_Inspection_4_Pr_cl__occ_tes;
	internal static string? HomeInspection_4PT_Init = Resource_Misc.Home_Inspection_4PT;
	/// <summary>
	/// HomeInspection_Wind and HomeInspection_Mold each read one Resource_Misc member for all three
	/// fields.
	/// </summary>
	internal static string? HomeInspection_Wind_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection_Wind" : Resource_Misc.Home_Inspection_Wind;
	internal static string? HomeInspection_Wind_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection_Wind" : Resource_Misc.Home_Inspection_Wind;
	internal static string? HomeInspection_Wind_Init = Resource_Misc.Home_Inspection_Wind;
	internal static string? HomeInspection_Mold_Lng = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection_Mold" : Resource_Misc.Home_Inspection_Mold;
	internal static string? HomeInspection_Mold_Crt = (S_Etendu_Custom.W_Est_Compile_en_KPH == false) ? "HomeInspection_Mold" : Resource_Misc.Home_Inspection_Mold;
	internal static string? HomeInspection_Mold_Init = Resource_Misc.Home_Inspection_Mold;
}
