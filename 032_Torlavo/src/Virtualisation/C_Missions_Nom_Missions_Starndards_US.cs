/*
 * Builds a table of named text values that the rest of the program reads through static fields,
 * three fields per entry ending in _Lng, _Crt and _Init. The static constructor fills the fields
 * once, the first time the class is touched. It first runs three parameterless setup calls on
 * other classes. It then assigns each field the string that L3hoFlcqP6 returns for a fixed integer
 * key. Several fields receive the same key and so share one lookup result, and no other member of
 * the class reads or writes the fields.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Has no instance members, so creating an instance would give an object with no state; all use
    /// goes through the static fields below. Being internal, the class and its fields are reachable
    /// only from inside the same assembly.
    /// </summary>
    internal class C_Missions_Nom_Missions_Starndards_US
    {
        /// <summary>
        /// Every field starts as null and gets its value in the static constructor. Because the
        /// class declares an explicit static constructor, the runtime runs it just before the first
        /// access to any of these fields, so a reader normally sees the assigned strings rather
        /// than the null default. The fields are not readonly, so code elsewhere in the assembly
        /// can replace a value after start-up, and every later reader then sees the replacement.
        /// </summary>
        internal static string Amiante_DTA_Lng;
        internal static string Amiante_DTA_Crt;
        internal static string Amiante_DTA_Init;
        /// <summary>
        /// The Vente, Strategie, Travaux, Demol, DAPP, CtrlP, M_Emp and ApTvx trios have the same
        /// three-field shape as Amiante_DTA. Their _Init fields are all assigned from the same key
        /// as Amiante_DTA_Init.
        /// </summary>
        internal static string Amiante_Vente_Lng;
        internal static string Amiante_Vente_Crt;
        internal static string Amiante_Vente_Init;
        internal static string Amiante_Strategie_Lng;
        internal static string Amiante_Strategie_Crt;
        internal static string Amiante_Strategie_Init;
        internal static string Amiante_Travaux_Lng;
        internal static string Amiante_Travaux_Crt;
        internal static string Amiante_Travaux_Init;
        internal static string Amiante_Demol_Lng;
        internal static string Amiante_Demol_Crt;
        internal static string Amiante_Demol_Init;
        internal static string Amiante_DAPP_Lng;
        internal static string Amiante_DAPP_Crt;
        internal static string Amiante_DAPP_Init;
        internal static string Amiante_CtrlP_Lng;
        internal static string Amiante_CtrlP_Crt;
        internal static string Amiante_CtrlP_Init;
        internal static string Amiante_M_Emp_Lng;
        internal static string Amiante_M_Emp_Crt;
        internal static string Amiante_M_Emp_Init;
        internal static string Amiante_ApTvx_Lng;
        internal static string Amiante_ApTvx_Crt;
        internal static string Amiante_ApTvx_Init;
        /// <summary>
        /// Unlike most trios, Amiante_HAP_Lng and Amiante_HAP_Crt are assigned from one shared key,
        /// and only _Init has a key of its own.
        /// </summary>
        internal static string Amiante_HAP_Lng;
        internal static string Amiante_HAP_Crt;
        internal static string Amiante_HAP_Init;
        internal static string Diag_termites_Lng;
        internal static string Diag_termites_Crt;
        internal static string Diag_termites_Init;
        internal static string Diag_parasites_Lng;
        internal static string Diag_parasites_Crt;
        internal static string Diag_parasites_Init;
        /// <summary>
        /// Metrage_Carrez and Mesurage_Boutin are assigned identical keys member for member, so
        /// these six fields come from only two distinct lookups.
        /// </summary>
        internal static string Metrage_Carrez_Lng;
        internal static string Metrage_Carrez_Crt;
        internal static string Metrage_Carrez_Init;
        internal static string Mesurage_Boutin_Lng;
        internal static string Mesurage_Boutin_Crt;
        internal static string Mesurage_Boutin_Init;
        internal static string Exposition_au_plomb_CREPTVX_Lng;
        internal static string Exposition_au_plomb_CREPTVX_Crt;
        internal static string Exposition_au_plomb_CREPTVX_Init;
        internal static string DRIPP_Lng;
        internal static string DRIPP_Crt;
        internal static string DRIPP_Init;
        internal static string Exposition_au_plomb_CREP_Lng;
        internal static string Exposition_au_plomb_CREP_Crt;
        internal static string Exposition_au_plomb_CREP_Init;
        internal static string Constat_apres_travaux_CREP_Lng;
        internal static string Constat_apres_travaux_CREP_Crt;
        internal static string Constat_apres_travaux_CREP_Init;
        internal static string Assainissement_Lng;
        internal static string Assainissement_Crt;
        internal static string Assainissement_Init;
        internal static string Piscine_Lng;
        internal static string Piscine_Crt;
        internal static string Piscine_Init;
        /// <summary>
        /// In the Gaz trio, _Crt and _Init share a key, while _Lng has its own.
        /// </summary>
        internal static string Gaz_Lng;
        internal static string Gaz_Crt;
        internal static string Gaz_Init;
        internal static string Electricite_Lng;
        internal static string Electricite_Crt;
        internal static string Electricite_Init;
        internal static string PPPT_Lng;
        internal static string PPPT_Crt;
        internal static string PPPT_Init;
        internal static string D_Technique_SRU_Lng;
        internal static string D_Technique_SRU_Crt;
        internal static string D_Technique_SRU_Init;
        internal static string Diagnostic_de_Performance_Energetique_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Init;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Init;
        internal static string Pret_a_taux_zero_Lng;
        internal static string Pret_a_taux_zero_Crt;
        internal static string Pret_a_taux_zero_Init;
        /// <summary>
        /// This trio's _Lng and _Crt share one key, so both hold the result of the same lookup.
        /// </summary>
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
        internal static string Diag_Performance_Numerique_Lng;
        internal static string Diag_Performance_Numerique_Crt;
        internal static string Diag_Performance_Numerique_Init;
        internal static string Infiltrometrie_Lng;
        internal static string Infiltrometrie_Crt;
        internal static string Infiltrometrie_Init;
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
        /// <summary>
        /// The Bateval trio shares one key between _Crt and _Init, the same pattern as Gaz.
        /// </summary>
        internal static string Bateval_Lng;
        internal static string Bateval_Crt;
        internal static string Bateval_Init;
        internal static string Ctrl_Period_Levage_Lng;
        internal static string Ctrl_Period_Levage_Crt;
        internal static string Ctrl_Period_Levage_Init;
        internal static string Hotel_Lng;
        internal static string Hotel_Crt;
        internal static string Hotel_Init;
        internal static string Handicape_Lng;
        internal static string Handicape_Crt;
        internal static string Handicape_Init;
        internal static string Logement_Decent_Lng;
        internal static string Logement_Decent_Crt;
        internal static string Logement_Decent_Init;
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
        /// The two RT2012 trios have separate _Lng and _Crt keys but share one key for their _Init
        /// fields.
        /// </summary>
        internal static string RT2012_av_Travaux_Lng;
        internal static string RT2012_av_Travaux_Crt;
        internal static string RT2012_av_Travaux_Init;
        internal static string RT2012_ap_Travaux_Lng;
        internal static string RT2012_ap_Travaux_Crt;
        internal static string RT2012_ap_Travaux_Init;
        /// <summary>
        /// MdlInterne_Lng and MdlInterne_Crt are assigned from one key; _Init has a different one.
        /// </summary>
        internal static string MdlInterne_Lng;
        internal static string MdlInterne_Crt;
        internal static string MdlInterne_Init;
        /// <summary>
        /// The HomeInspection trios come last in both the declarations and the constructor. Adding
        /// a new trio means declaring three fields here and adding three matching assignments in
        /// the constructor, or the new fields stay null.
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
        /// <summary>
        /// HomeInspection_Mold_Lng and HomeInspection_Mold_Crt share a key, so they receive the
        /// same lookup result.
        /// </summary>
        internal static string HomeInspection_Mold_Lng;
        internal static string HomeInspection_Mold_Crt;
        internal static string HomeInspection_Mold_Init;

        /// <summary>
        /// NoInlining stops the JIT from copying this method's body into a caller. It does not
        /// change when the static constructor runs or how often; the runtime still runs it once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static C_Missions_Nom_Missions_Starndards_US()
        {
            // These three setup calls run before any field is assigned, and any values they return
            // are discarded. Keep them ahead of the first L3hoFlcqP6 call so that every lookup
            // below is issued only after they have returned. If any of them, or any later lookup,
            // throws, the runtime wraps the exception in TypeInitializationException, and every
            // later access to this class throws again for the rest of the run. The fields are then
            // unusable, not merely partly filled.
            dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
            dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
            rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.osQjRPbzcQKGn();
            // Each assignment passes one integer key to L3hoFlcqP6 and stores the string it
            // returns. The key is the only input given, so the text a field ends up with is chosen
            // by its key and not by the field's name. For example, this line passes 262984 and the
            // next passes 263026, so the two fields get the lookup results for two different keys.
            // If the call returns null for a key, the field simply holds null, because nothing
            // here checks or replaces the returned value.
            Amiante_DTA_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(262984);
            Amiante_DTA_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263026);
            // Key 263074 is also passed for the _Init field of each of the next eight Amiante
            // trios, so nine fields are set from this one key. To give one of them different text,
            // change the key on that field's line only.
            Amiante_DTA_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_Vente_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263084);
            Amiante_Vente_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263146);
            // Reuses 263074 from Amiante_DTA_Init. The same reuse repeats on every Amiante _Init
            // line down to Amiante_ApTvx_Init.
            Amiante_Vente_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_Strategie_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263180);
            Amiante_Strategie_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263240);
            Amiante_Strategie_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_Travaux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263274);
            Amiante_Travaux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263342);
            Amiante_Travaux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_Demol_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263380);
            Amiante_Demol_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263448);
            Amiante_Demol_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_DAPP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263486);
            Amiante_DAPP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263584);
            Amiante_DAPP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_CtrlP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263630);
            Amiante_CtrlP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263690);
            Amiante_CtrlP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_M_Emp_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263734);
            Amiante_M_Emp_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263802);
            Amiante_M_Emp_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            Amiante_ApTvx_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263850);
            Amiante_ApTvx_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263916);
            Amiante_ApTvx_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263074);
            // This line and the next both pass 263966, so Amiante_HAP_Lng and Amiante_HAP_Crt hold
            // the result of the same lookup.
            Amiante_HAP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263966);
            Amiante_HAP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263966);
            // Amiante_HAP_Init is the first Amiante _Init field that does not use 263074.
            Amiante_HAP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(263996);
            Diag_termites_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264008);
            Diag_termites_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264056);
            Diag_termites_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264094);
            Diag_parasites_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264104);
            Diag_parasites_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264138);
            // Reuses 264094, the key passed for Diag_termites_Init three lines above.
            Diag_parasites_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264094);
            // 264170 fills both _Lng and _Crt here and again for Mesurage_Boutin below, so four
            // fields share one lookup.
            Metrage_Carrez_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264170);
            Metrage_Carrez_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264170);
            // 264222 is passed again for Mesurage_Boutin_Init.
            Metrage_Carrez_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264222);
            // Mesurage_Boutin repeats Metrage_Carrez's keys exactly; changing one entry's text
            // means giving its fields new keys on these lines.
            Mesurage_Boutin_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264170);
            Mesurage_Boutin_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264170);
            Mesurage_Boutin_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264222);
            Exposition_au_plomb_CREPTVX_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264228);
            Exposition_au_plomb_CREPTVX_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264298);
            Exposition_au_plomb_CREPTVX_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264324);
            DRIPP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264338);
            DRIPP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264390);
            // Key 259668 is smaller than every key passed above it. It is passed again for
            // Exposition_au_plomb_CREP_Init, so the two _Init fields share one lookup.
            DRIPP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(259668);
            Exposition_au_plomb_CREP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264420);
            Exposition_au_plomb_CREP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264482);
            // Same key as DRIPP_Init above.
            Exposition_au_plomb_CREP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(259668);
            Constat_apres_travaux_CREP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264512);
            Constat_apres_travaux_CREP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264598);
            Constat_apres_travaux_CREP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264648);
            Assainissement_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264658);
            Assainissement_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264696);
            Assainissement_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264712);
            Piscine_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264722);
            Piscine_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264756);
            Piscine_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264780);
            Gaz_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264788);
            Gaz_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264848);
            // Reuses 264848 from Gaz_Crt on the previous line, so Gaz_Crt and Gaz_Init share one
            // result.
            Gaz_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264848);
            Electricite_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264858);
            Electricite_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264918);
            // Key 95690 is far from the neighbouring keys around 264900. The lookup goes by key
            // alone, so where a line sits in this sequence does not affect which string it gets.
            Electricite_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(95690);
            PPPT_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264942);
            PPPT_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265004);
            PPPT_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265050);
            D_Technique_SRU_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265062);
            D_Technique_SRU_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265126);
            D_Technique_SRU_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265172);
            Diagnostic_de_Performance_Energetique_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265180);
            Diagnostic_de_Performance_Energetique_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265242);
            Diagnostic_de_Performance_Energetique_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265282);
            Diagnostic_de_Performance_Energetique_Guadloupe_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265290);
            Diagnostic_de_Performance_Energetique_Guadloupe_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265348);
            Diagnostic_de_Performance_Energetique_Guadloupe_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265382);
            Pret_a_taux_zero_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265392);
            Pret_a_taux_zero_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265510);
            Pret_a_taux_zero_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265584);
            // This line and the next both pass 265596, so _Lng and _Crt of this trio share one
            // lookup result.
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265596);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265596);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265700);
            CertifHabilitabilite_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265714);
            CertifHabilitabilite_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265838);
            CertifHabilitabilite_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265920);
            Etat_des_lieux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265932);
            Etat_des_lieux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(265994);
            Etat_des_lieux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266040);
            Diag_plomb_dans_l_eau_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266050);
            Diag_plomb_dans_l_eau_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266108);
            Diag_plomb_dans_l_eau_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266144);
            Ascenseur_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266154);
            // Ascenseur_Crt uses 53836, well below the surrounding keys, while its _Lng and _Init
            // keys stay in the local range.
            Ascenseur_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(53836);
            Ascenseur_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266196);
            Radon_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266204);
            // Radon_Crt likewise uses a key, 34754, far below its neighbours.
            Radon_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(34754);
            Radon_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266240);
            Incendie_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266248);
            Incendie_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266296);
            Incendie_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266320);
            Diag_Handicape_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266330);
            Diag_Handicape_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266388);
            Diag_Handicape_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266430);
            Diag_Performance_Numerique_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266440);
            Diag_Performance_Numerique_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266498);
            Diag_Performance_Numerique_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266546);
            Infiltrometrie_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266556);
            Infiltrometrie_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266624);
            Infiltrometrie_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266674);
            Gestion_Dechets_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266684);
            Gestion_Dechets_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266720);
            // Reuses 264712, the key passed for Assainissement_Init.
            Gestion_Dechets_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(264712);
            Tantiemes_de_copro_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266744);
            Tantiemes_de_copro_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266838);
            Tantiemes_de_copro_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266890);
            Ctrl_Climatisation_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266902);
            Ctrl_Climatisation_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266950);
            Ctrl_Climatisation_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266984);
            Ctrl_Period_Gaz_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266996);
            Ctrl_Period_Gaz_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267068);
            Ctrl_Period_Gaz_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267120);
            Risques_Professionnels_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267132);
            Risques_Professionnels_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267198);
            Risques_Professionnels_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267242);
            Ctrl_Period_Elec_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267254);
            Ctrl_Period_Elec_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267340);
            Ctrl_Period_Elec_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267398);
            Bateval_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267410);
            Bateval_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267490);
            // Reuses 267490 from Bateval_Crt on the previous line.
            Bateval_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267490);
            Ctrl_Period_Levage_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267500);
            Ctrl_Period_Levage_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267576);
            Ctrl_Period_Levage_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267634);
            Hotel_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267646);
            Hotel_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267688);
            // 261896 is below the keys around it, as are the Camping_Init, RT2012 _Init,
            // HomeInspection_4PT_Init and HomeInspection_Mold_Init keys further down.
            Hotel_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(261896);
            Handicape_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267702);
            Handicape_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267774);
            // Reuses 266430, the key passed for Diag_Handicape_Init, so Handicape_Init and
            // Diag_Handicape_Init share one lookup.
            Handicape_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(266430);
            Logement_Decent_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267830);
            Logement_Decent_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267896);
            Logement_Decent_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267954);
            Residence_de_tourisme_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(267964);
            Residence_de_tourisme_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268002);
            Residence_de_tourisme_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268018);
            Camping_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268026);
            Camping_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268072);
            // Camping_Init uses 261966, outside the range of the neighbouring Camping keys.
            Camping_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(261966);
            Residence_de_loisir_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268096);
            Residence_de_loisir_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268156);
            Residence_de_loisir_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268194);
            Village_de_vacances_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268204);
            Village_de_vacances_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268262);
            Village_de_vacances_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268298);
            Residence_meublee_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268308);
            Residence_meublee_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268370);
            Residence_meublee_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268416);
            Village_en_residence_de_tourisme_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268426);
            Village_en_residence_de_tourisme_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268502);
            Village_en_residence_de_tourisme_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268556);
            RT2012_av_Travaux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268568);
            RT2012_av_Travaux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268658);
            // 262402 is passed again for RT2012_ap_Travaux_Init three lines below.
            RT2012_av_Travaux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(262402);
            RT2012_ap_Travaux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268718);
            RT2012_ap_Travaux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268814);
            // Same key as RT2012_av_Travaux_Init.
            RT2012_ap_Travaux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(262402);
            // This line and the next both pass 268868.
            MdlInterne_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268868);
            MdlInterne_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268868);
            MdlInterne_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268910);
            HomeInspection_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268922);
            HomeInspection_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(268970);
            HomeInspection_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(269004);
            HomeInspection_4PT_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(269018);
            HomeInspection_4PT_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(269038);
            // HomeInspection_4PT_Init uses 262856 rather than a key next to its _Lng and _Crt
            // keys.
            HomeInspection_4PT_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(262856);
            HomeInspection_Wind_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(269070);
            HomeInspection_Wind_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(269104);
            HomeInspection_Wind_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(269150);
            // Key 35088 fills both HomeInspection_Mold_Lng and HomeInspection_Mold_Crt.
            HomeInspection_Mold_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(35088);
            HomeInspection_Mold_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(35088);
            // This is the last assignment. No lookup reads another field of this class, so the
            // assignments can be reordered among themselves, but all of them must stay after the
            // three setup calls at the top.
            HomeInspection_Mold_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(262974);
        }
    }
}
