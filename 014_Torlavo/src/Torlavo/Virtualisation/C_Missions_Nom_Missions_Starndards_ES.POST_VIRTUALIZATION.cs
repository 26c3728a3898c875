/*
 * Fills a fixed table of 180 strings, held as 60 groups of three static fields whose names end in
 * _Lng, _Crt and _Init and share a prefix within each group. Callers compute nothing. The static
 * constructor first calls three ProtectedRuntime set-up routines, then fills each field by calling
 * ProtectedRuntime.StringDecoder.Decode with a literal integer key, in field declaration order.
 * The runtime runs a static constructor before the first read of any static field or the first
 * construction of an instance, so other code only reads the fields. Some fields are given the same
 * key as another field, so their values come from identical Decode calls.
 */
using Torlavo.Virtualisation;
namespace Torlavo.Virtualisation
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    
    /// <summary>
    /// The class is internal, so its fields and its public constructor can only be reached from
    /// code in this assembly. It has no instance fields, and its only instance member is an empty
    /// constructor, so an instance carries no data and all use goes through the static fields.
    /// </summary>
    internal class C_Missions_Nom_Missions_Starndards_ES
    {
        /// <summary>
        /// Fields come in triples, always in the order _Lng, _Crt, _Init, and each triple shares
        /// its name prefix; 180 declarations make 60 triples. They are plain static fields, not
        /// readonly or const. Their values therefore exist only once the static constructor has
        /// run, and any code in the assembly may assign them again later, in which case readers get
        /// whatever was stored last.
        /// </summary>
        internal static System.String Amiante_DTA_Lng;
        internal static System.String Amiante_DTA_Crt;
        internal static System.String Amiante_DTA_Init;
        internal static System.String Amiante_Vente_Lng;
        internal static System.String Amiante_Vente_Crt;
        internal static System.String Amiante_Vente_Init;
        internal static System.String Amiante_Travaux_Lng;
        internal static System.String Amiante_Travaux_Crt;
        internal static System.String Amiante_Travaux_Init;
        internal static System.String Amiante_Demol_Lng;
        internal static System.String Amiante_Demol_Crt;
        internal static System.String Amiante_Demol_Init;
        internal static System.String Amiante_ApTvx_Lng;
        internal static System.String Amiante_ApTvx_Crt;
        internal static System.String Amiante_ApTvx_Init;
        internal static System.String Amiante_HAP_Lng;
        internal static System.String Amiante_HAP_Crt;
        internal static System.String Amiante_HAP_Init;
        internal static System.String Amiante_CtrlP_Lng;
        internal static System.String Amiante_CtrlP_Crt;
        internal static System.String Amiante_CtrlP_Init;
        internal static System.String Amiante_M_Emp_Lng;
        internal static System.String Amiante_M_Emp_Crt;
        internal static System.String Amiante_M_Emp_Init;
        internal static System.String Amiante_DAPP_Lng;
        internal static System.String Amiante_DAPP_Crt;
        internal static System.String Amiante_DAPP_Init;
        internal static System.String Amiante_Strategie_Lng;
        internal static System.String Amiante_Strategie_Crt;
        internal static System.String Amiante_Strategie_Init;
        /// <summary>
        /// The termites and parasites groups are declared next to each other, and their _Init
        /// fields are filled from one shared key in the constructor. If a maintainer changes the
        /// key for one of them, the other keeps the old key, and the two values can then diverge.
        /// </summary>
        internal static System.String Diag_termites_Lng;
        internal static System.String Diag_termites_Crt;
        internal static System.String Diag_termites_Init;
        internal static System.String Diag_parasites_Lng;
        internal static System.String Diag_parasites_Crt;
        internal static System.String Diag_parasites_Init;
        internal static System.String Metrage_Carrez_Lng;
        internal static System.String Metrage_Carrez_Crt;
        internal static System.String Metrage_Carrez_Init;
        internal static System.String Mesurage_Boutin_Lng;
        internal static System.String Mesurage_Boutin_Crt;
        internal static System.String Mesurage_Boutin_Init;
        internal static System.String DRIPP_Lng;
        internal static System.String DRIPP_Crt;
        internal static System.String DRIPP_Init;
        internal static System.String Constat_apres_travaux_CREP_Lng;
        internal static System.String Constat_apres_travaux_CREP_Crt;
        internal static System.String Constat_apres_travaux_CREP_Init;
        internal static System.String Exposition_au_plomb_CREPTVX_Lng;
        internal static System.String Exposition_au_plomb_CREPTVX_Crt;
        internal static System.String Exposition_au_plomb_CREPTVX_Init;
        internal static System.String Exposition_au_plomb_CREP_Lng;
        internal static System.String Exposition_au_plomb_CREP_Crt;
        internal static System.String Exposition_au_plomb_CREP_Init;
        internal static System.String Assainissement_Lng;
        internal static System.String Assainissement_Crt;
        internal static System.String Assainissement_Init;
        internal static System.String Piscine_Lng;
        internal static System.String Piscine_Crt;
        internal static System.String Piscine_Init;
        internal static System.String Gaz_Lng;
        internal static System.String Gaz_Crt;
        internal static System.String Gaz_Init;
        internal static System.String Electricite_Lng;
        internal static System.String Electricite_Crt;
        internal static System.String Electricite_Init;
        internal static System.String D_Technique_SRU_Lng;
        internal static System.String D_Technique_SRU_Crt;
        internal static System.String D_Technique_SRU_Init;
        /// <summary>
        /// Both energetic-performance groups sit here. Their _Init fields use different keys
        /// (278012 and 271690), so code that compares or swaps the two groups cannot assume their
        /// _Init values are equal.
        /// </summary>
        internal static System.String Diagnostic_de_Performance_Energetique_Lng;
        internal static System.String Diagnostic_de_Performance_Energetique_Crt;
        internal static System.String Diagnostic_de_Performance_Energetique_Init;
        internal static System.String Diagnostic_de_Performance_Energetique_Guadloupe_Lng;
        internal static System.String Diagnostic_de_Performance_Energetique_Guadloupe_Crt;
        internal static System.String Diagnostic_de_Performance_Energetique_Guadloupe_Init;
        internal static System.String Pret_a_taux_zero_Lng;
        internal static System.String Pret_a_taux_zero_Crt;
        internal static System.String Pret_a_taux_zero_Init;
        internal static System.String Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng;
        internal static System.String Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt;
        internal static System.String Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init;
        internal static System.String CertifHabilitabilite_Lng;
        internal static System.String CertifHabilitabilite_Crt;
        internal static System.String CertifHabilitabilite_Init;
        internal static System.String Etat_des_lieux_Lng;
        internal static System.String Etat_des_lieux_Crt;
        internal static System.String Etat_des_lieux_Init;
        internal static System.String Diag_plomb_dans_l_eau_Lng;
        internal static System.String Diag_plomb_dans_l_eau_Crt;
        internal static System.String Diag_plomb_dans_l_eau_Init;
        internal static System.String Ascenseur_Lng;
        internal static System.String Ascenseur_Crt;
        internal static System.String Ascenseur_Init;
        internal static System.String Radon_Lng;
        internal static System.String Radon_Crt;
        internal static System.String Radon_Init;
        internal static System.String Incendie_Lng;
        internal static System.String Incendie_Crt;
        internal static System.String Incendie_Init;
        internal static System.String Diag_Handicape_Lng;
        internal static System.String Diag_Handicape_Crt;
        internal static System.String Diag_Handicape_Init;
        internal static System.String Diag_Performance_Numerique_Lng;
        internal static System.String Diag_Performance_Numerique_Crt;
        internal static System.String Diag_Performance_Numerique_Init;
        internal static System.String Infiltrometrie_Lng;
        internal static System.String Infiltrometrie_Crt;
        internal static System.String Infiltrometrie_Init;
        internal static System.String Gestion_Dechets_Lng;
        internal static System.String Gestion_Dechets_Crt;
        internal static System.String Gestion_Dechets_Init;
        internal static System.String Tantiemes_de_copro_Lng;
        internal static System.String Tantiemes_de_copro_Crt;
        internal static System.String Tantiemes_de_copro_Init;
        internal static System.String Ctrl_Climatisation_Lng;
        internal static System.String Ctrl_Climatisation_Crt;
        internal static System.String Ctrl_Climatisation_Init;
        internal static System.String Ctrl_Period_Gaz_Lng;
        internal static System.String Ctrl_Period_Gaz_Crt;
        internal static System.String Ctrl_Period_Gaz_Init;
        internal static System.String Risques_Professionnels_Lng;
        internal static System.String Risques_Professionnels_Crt;
        internal static System.String Risques_Professionnels_Init;
        internal static System.String Ctrl_Period_Elec_Lng;
        internal static System.String Ctrl_Period_Elec_Crt;
        internal static System.String Ctrl_Period_Elec_Init;
        /// <summary>
        /// The Bateval triple is the one group where the shared key links _Crt and _Init rather
        /// than _Lng and _Crt. Code that treats _Crt as a companion of _Lng should not assume that
        /// pattern holds here.
        /// </summary>
        internal static System.String Bateval_Lng;
        internal static System.String Bateval_Crt;
        internal static System.String Bateval_Init;
        internal static System.String Ctrl_Period_Levage_Lng;
        internal static System.String Ctrl_Period_Levage_Crt;
        internal static System.String Ctrl_Period_Levage_Init;
        internal static System.String Hotel_Lng;
        internal static System.String Hotel_Crt;
        internal static System.String Hotel_Init;
        /// <summary>
        /// The Handicape group and the earlier Diag_Handicape group are separate triples with
        /// different _Lng and _Crt keys. Only their _Init fields are decoded from the same key.
        /// </summary>
        internal static System.String Handicape_Lng;
        internal static System.String Handicape_Crt;
        internal static System.String Handicape_Init;
        internal static System.String Logement_Decent_Lng;
        internal static System.String Logement_Decent_Crt;
        internal static System.String Logement_Decent_Init;
        internal static System.String Residence_de_tourisme_Lng;
        internal static System.String Residence_de_tourisme_Crt;
        internal static System.String Residence_de_tourisme_Init;
        internal static System.String Camping_Lng;
        internal static System.String Camping_Crt;
        internal static System.String Camping_Init;
        internal static System.String Residence_de_loisir_Lng;
        internal static System.String Residence_de_loisir_Crt;
        internal static System.String Residence_de_loisir_Init;
        internal static System.String Village_de_vacances_Lng;
        internal static System.String Village_de_vacances_Crt;
        internal static System.String Village_de_vacances_Init;
        internal static System.String Residence_meublee_Lng;
        internal static System.String Residence_meublee_Crt;
        internal static System.String Residence_meublee_Init;
        internal static System.String Village_en_residence_de_tourisme_Lng;
        internal static System.String Village_en_residence_de_tourisme_Crt;
        internal static System.String Village_en_residence_de_tourisme_Init;
        internal static System.String RT2012_av_Travaux_Lng;
        internal static System.String RT2012_av_Travaux_Crt;
        internal static System.String RT2012_av_Travaux_Init;
        internal static System.String RT2012_ap_Travaux_Lng;
        internal static System.String RT2012_ap_Travaux_Crt;
        internal static System.String RT2012_ap_Travaux_Init;
        /// <summary>
        /// From this group to the end, four of the five triples (MdlInterne, HomeInspection_Wind,
        /// HomeInspection_Mold and none of the other two) fill _Lng and _Crt from a single key.
        /// HomeInspection and HomeInspection_4PT use a different key for each of their three
        /// fields.
        /// </summary>
        internal static System.String MdlInterne_Lng;
        internal static System.String MdlInterne_Crt;
        internal static System.String MdlInterne_Init;
        internal static System.String HomeInspection_Lng;
        internal static System.String HomeInspection_Crt;
        internal static System.String HomeInspection_Init;
        internal static System.String HomeInspection_4PT_Lng;
        internal static System.String HomeInspection_4PT_Crt;
        internal static System.String HomeInspection_4PT_Init;
        internal static System.String HomeInspection_Wind_Lng;
        internal static System.String HomeInspection_Wind_Crt;
        internal static System.String HomeInspection_Wind_Init;
        internal static System.String HomeInspection_Mold_Lng;
        internal static System.String HomeInspection_Mold_Crt;
        internal static System.String HomeInspection_Mold_Init;
        /// <summary>
        /// NoInlining tells the JIT never to inline the marked method, so this static constructor
        /// always keeps its own stack frame. The runtime runs it at most once per application
        /// domain, and other threads that touch the type wait until it finishes. If any call inside
        /// throws, the access that triggered it gets a TypeInitializationException, and every later
        /// access to the type fails the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static C_Missions_Nom_Missions_Starndards_ES()
        {
            // The three set-up calls run first and in this fixed order, so every Decode call below
            // happens after all of them. Moving a field assignment above these lines would make
            // that Decode call run before set-up has been done.
            ProtectedRuntime
                .StringDecoder.InitializeRuntime();
            // This call comes after InitializeRuntime and before Guard.Initialize. The constructor
            // gives no other ordering among the three set-up calls, so changing their order
            // changes the sequence the runtime sees.
            ProtectedRuntime
                .StringDecoder.InitializeChecks();
            // This is the last set-up call. Only after it returns does the constructor start
            // decoding field values, so a failure here means no field in this class is ever
            // assigned.
            ProtectedRuntime
               .Guard.Initialize();
            // Each assignment passes one literal integer key to Decode and stores the returned
            // string. No other argument is passed, so the key alone selects what the call is asked
            // for. Assignments run in declaration order, so an exception partway leaves later
            // fields unassigned, although the type initialization failure then makes the whole
            // class unusable anyway.
            Amiante_DTA_Lng = ProtectedRuntime
                .StringDecoder.Decode(275490);
            Amiante_DTA_Crt = ProtectedRuntime
                .StringDecoder.Decode(275536);
            // Key 269502 is also used for the _Init field of the Vente, Travaux, Demol, ApTvx,
            // CtrlP, M_Emp and DAPP groups. That makes eight Amiante _Init fields filled by
            // identical calls, so changing this key for one of them does not change the other
            // seven.
            Amiante_DTA_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_Vente_Lng = ProtectedRuntime
                .StringDecoder.Decode(275592);
            Amiante_Vente_Crt = ProtectedRuntime
                .StringDecoder.Decode(275660);
            Amiante_Vente_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_Travaux_Lng = ProtectedRuntime
                .StringDecoder.Decode(275694);
            Amiante_Travaux_Crt = ProtectedRuntime
                .StringDecoder.Decode(275770);
            Amiante_Travaux_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_Demol_Lng = ProtectedRuntime
                .StringDecoder.Decode(275804);
            Amiante_Demol_Crt = ProtectedRuntime
                .StringDecoder.Decode(275890);
            Amiante_Demol_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_ApTvx_Lng = ProtectedRuntime
                .StringDecoder.Decode(275926);
            Amiante_ApTvx_Crt = ProtectedRuntime
                .StringDecoder.Decode(275994);
            Amiante_ApTvx_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_HAP_Lng = ProtectedRuntime
                .StringDecoder.Decode(276038);
            // This field gets the same key as Amiante_HAP_Lng just above, 276038, so _Lng and _Crt
            // come from identical calls. The group's _Init below uses 264814, not the 269502
            // shared by most neighbouring Amiante groups, so its _Init can differ from theirs.
            Amiante_HAP_Crt = ProtectedRuntime
                .StringDecoder.Decode(276038);
            Amiante_HAP_Init = ProtectedRuntime
                .StringDecoder.Decode(264814);
            Amiante_CtrlP_Lng = ProtectedRuntime
                .StringDecoder.Decode(276064);
            Amiante_CtrlP_Crt = ProtectedRuntime
                .StringDecoder.Decode(276124);
            Amiante_CtrlP_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_M_Emp_Lng = ProtectedRuntime
                .StringDecoder.Decode(276158);
            Amiante_M_Emp_Crt = ProtectedRuntime
                .StringDecoder.Decode(276268);
            Amiante_M_Emp_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_DAPP_Lng = ProtectedRuntime
                .StringDecoder.Decode(276320);
            Amiante_DAPP_Crt = ProtectedRuntime
                .StringDecoder.Decode(276408);
            Amiante_DAPP_Init = ProtectedRuntime
                .StringDecoder.Decode(269502);
            Amiante_Strategie_Lng = ProtectedRuntime
                .StringDecoder.Decode(276450);
            // The Strategie group follows the HAP pattern: _Lng and _Crt both use key 276450, and
            // its _Init has its own key, 276488, separate from the shared 269502.
            Amiante_Strategie_Crt = ProtectedRuntime
                .StringDecoder.Decode(276450);
            Amiante_Strategie_Init = ProtectedRuntime
                .StringDecoder.Decode(276488);
            Diag_termites_Lng = ProtectedRuntime
                .StringDecoder.Decode(276500);
            Diag_termites_Crt = ProtectedRuntime
                .StringDecoder.Decode(276548);
            // Key 265240 serves both Diag_termites_Init here and Diag_parasites_Init a few lines
            // below. The two groups' _Lng and _Crt keys all differ.
            Diag_termites_Init = ProtectedRuntime
                .StringDecoder.Decode(265240);
            Diag_parasites_Lng = ProtectedRuntime
                .StringDecoder.Decode(276586);
            Diag_parasites_Crt = ProtectedRuntime
                .StringDecoder.Decode(276630);
            Diag_parasites_Init = ProtectedRuntime
                .StringDecoder.Decode(265240);
            Metrage_Carrez_Lng = ProtectedRuntime
                .StringDecoder.Decode(276664);
            // This field reuses key 276664 from Metrage_Carrez_Lng, so both fields of the group
            // come from the same call. Only Metrage_Carrez_Init, with 276710, has a distinct key.
            Metrage_Carrez_Crt = ProtectedRuntime
                .StringDecoder.Decode(276664);
            Metrage_Carrez_Init = ProtectedRuntime
                .StringDecoder.Decode(276710);
            Mesurage_Boutin_Lng = ProtectedRuntime
                .StringDecoder.Decode(276720);
            Mesurage_Boutin_Crt = ProtectedRuntime
                .StringDecoder.Decode(276786);
            Mesurage_Boutin_Init = ProtectedRuntime
                .StringDecoder.Decode(276830);
            DRIPP_Lng = ProtectedRuntime
                .StringDecoder.Decode(276840);
            DRIPP_Crt = ProtectedRuntime
                .StringDecoder.Decode(276908);
            DRIPP_Init = ProtectedRuntime
                .StringDecoder.Decode(276950);
            Constat_apres_travaux_CREP_Lng = ProtectedRuntime
                .StringDecoder.Decode(276960);
            Constat_apres_travaux_CREP_Crt = ProtectedRuntime
                .StringDecoder.Decode(277024);
            // Key 265530 is reused below for Exposition_au_plomb_CREP_Init.
            // Exposition_au_plomb_CREPTVX_Init, which sits between them, gets its own key, 277210,
            // so it does not follow the other two.
            Constat_apres_travaux_CREP_Init = ProtectedRuntime
                .StringDecoder.Decode(265530);
            Exposition_au_plomb_CREPTVX_Lng = ProtectedRuntime
                .StringDecoder.Decode(277078);
            Exposition_au_plomb_CREPTVX_Crt = ProtectedRuntime
                .StringDecoder.Decode(277150);
            Exposition_au_plomb_CREPTVX_Init = ProtectedRuntime
                .StringDecoder.Decode(277210);
            Exposition_au_plomb_CREP_Lng = ProtectedRuntime
                .StringDecoder.Decode(277232);
            Exposition_au_plomb_CREP_Crt = ProtectedRuntime
                .StringDecoder.Decode(277274);
            Exposition_au_plomb_CREP_Init = ProtectedRuntime
                .StringDecoder.Decode(265530);
            Assainissement_Lng = ProtectedRuntime
                .StringDecoder.Decode(277320);
            Assainissement_Crt = ProtectedRuntime
                .StringDecoder.Decode(277380);
            // Key 277412 is used again for Gestion_Dechets_Init further down. These two _Init
            // fields are filled by identical calls even though their groups are far apart in the
            // list.
            Assainissement_Init = ProtectedRuntime
                .StringDecoder.Decode(277412);
            Piscine_Lng = ProtectedRuntime
                .StringDecoder.Decode(277422);
            Piscine_Crt = ProtectedRuntime
                .StringDecoder.Decode(277470);
            Piscine_Init = ProtectedRuntime
                .StringDecoder.Decode(277490);
            Gaz_Lng = ProtectedRuntime
                .StringDecoder.Decode(277502);
            Gaz_Crt = ProtectedRuntime
                .StringDecoder.Decode(277574);
            Gaz_Init = ProtectedRuntime
                .StringDecoder.Decode(271276);
            Electricite_Lng = ProtectedRuntime
                .StringDecoder.Decode(277620);
            Electricite_Crt = ProtectedRuntime
                .StringDecoder.Decode(277700);
            Electricite_Init = ProtectedRuntime
                .StringDecoder.Decode(277748);
            D_Technique_SRU_Lng = ProtectedRuntime
                .StringDecoder.Decode(277760);
            D_Technique_SRU_Crt = ProtectedRuntime
                .StringDecoder.Decode(277818);
            D_Technique_SRU_Init = ProtectedRuntime
                .StringDecoder.Decode(277866);
            Diagnostic_de_Performance_Energetique_Lng = ProtectedRuntime
                .StringDecoder.Decode(277878);
            Diagnostic_de_Performance_Energetique_Crt = ProtectedRuntime
                .StringDecoder.Decode(277956);
            Diagnostic_de_Performance_Energetique_Init = ProtectedRuntime
                .StringDecoder.Decode(278012);
            Diagnostic_de_Performance_Energetique_Guadloupe_Lng = ProtectedRuntime
                .StringDecoder.Decode(278020);
            // The Guadloupe energetic-performance group fills _Lng and _Crt from key 278020. Its
            // _Init key, 271690, differs from the 278012 used by the group just above it.
            Diagnostic_de_Performance_Energetique_Guadloupe_Crt = ProtectedRuntime
                .StringDecoder.Decode(278020);
            Diagnostic_de_Performance_Energetique_Guadloupe_Init = ProtectedRuntime
                .StringDecoder.Decode(271690);
            Pret_a_taux_zero_Lng = ProtectedRuntime
                .StringDecoder.Decode(278074);
            Pret_a_taux_zero_Crt = ProtectedRuntime
                .StringDecoder.Decode(278208);
            Pret_a_taux_zero_Init = ProtectedRuntime
                .StringDecoder.Decode(278316);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = ProtectedRuntime
                .StringDecoder.Decode(278328);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = ProtectedRuntime
                .StringDecoder.Decode(278454);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = ProtectedRuntime
                .StringDecoder.Decode(278560);
            CertifHabilitabilite_Lng = ProtectedRuntime
                .StringDecoder.Decode(278574);
            CertifHabilitabilite_Crt = ProtectedRuntime
                .StringDecoder.Decode(278748);
            CertifHabilitabilite_Init = ProtectedRuntime
                .StringDecoder.Decode(278878);
            Etat_des_lieux_Lng = ProtectedRuntime
                .StringDecoder.Decode(278894);
            Etat_des_lieux_Crt = ProtectedRuntime
                .StringDecoder.Decode(278972);
            Etat_des_lieux_Init = ProtectedRuntime
                .StringDecoder.Decode(279010);
            Diag_plomb_dans_l_eau_Lng = ProtectedRuntime
                .StringDecoder.Decode(279020);
            Diag_plomb_dans_l_eau_Crt = ProtectedRuntime
                .StringDecoder.Decode(279086);
            Diag_plomb_dans_l_eau_Init = ProtectedRuntime
                .StringDecoder.Decode(279142);
            Ascenseur_Lng = ProtectedRuntime
                .StringDecoder.Decode(279152);
            Ascenseur_Crt = ProtectedRuntime
                .StringDecoder.Decode(279204);
            Ascenseur_Init = ProtectedRuntime
                .StringDecoder.Decode(266222);
            Radon_Lng = ProtectedRuntime
                .StringDecoder.Decode(279228);
            Radon_Crt = ProtectedRuntime
                .StringDecoder.Decode(279270);
            Radon_Init = ProtectedRuntime
                .StringDecoder.Decode(272568);
            Incendie_Lng = ProtectedRuntime
                .StringDecoder.Decode(279284);
            Incendie_Crt = ProtectedRuntime
                .StringDecoder.Decode(279368);
            Incendie_Init = ProtectedRuntime
                .StringDecoder.Decode(266342);
            Diag_Handicape_Lng = ProtectedRuntime
                .StringDecoder.Decode(279432);
            Diag_Handicape_Crt = ProtectedRuntime
                .StringDecoder.Decode(279560);
            // Key 279656 is reused for Handicape_Init further down. This shared key is the only
            // link between the Diag_Handicape and Handicape triples.
            Diag_Handicape_Init = ProtectedRuntime
                .StringDecoder.Decode(279656);
            Diag_Performance_Numerique_Lng = ProtectedRuntime
                .StringDecoder.Decode(279668);
            Diag_Performance_Numerique_Crt = ProtectedRuntime
                .StringDecoder.Decode(279738);
            Diag_Performance_Numerique_Init = ProtectedRuntime
                .StringDecoder.Decode(279790);
            Infiltrometrie_Lng = ProtectedRuntime
                .StringDecoder.Decode(279800);
            Infiltrometrie_Crt = ProtectedRuntime
                .StringDecoder.Decode(279880);
            Infiltrometrie_Init = ProtectedRuntime
                .StringDecoder.Decode(279944);
            Gestion_Dechets_Lng = ProtectedRuntime
                .StringDecoder.Decode(279956);
            // Gestion_Dechets_Crt reuses the _Lng key 279956. Its _Init, on the next line, reuses
            // Assainissement_Init's key 277412 instead of having a key of its own.
            Gestion_Dechets_Crt = ProtectedRuntime
                .StringDecoder.Decode(279956);
            Gestion_Dechets_Init = ProtectedRuntime
                .StringDecoder.Decode(277412);
            Tantiemes_de_copro_Lng = ProtectedRuntime
                .StringDecoder.Decode(279998);
            Tantiemes_de_copro_Crt = ProtectedRuntime
                .StringDecoder.Decode(280080);
            Tantiemes_de_copro_Init = ProtectedRuntime
                .StringDecoder.Decode(280134);
            Ctrl_Climatisation_Lng = ProtectedRuntime
                .StringDecoder.Decode(280146);
            Ctrl_Climatisation_Crt = ProtectedRuntime
                .StringDecoder.Decode(280228);
            Ctrl_Climatisation_Init = ProtectedRuntime
                .StringDecoder.Decode(267212);
            Ctrl_Period_Gaz_Lng = ProtectedRuntime
                .StringDecoder.Decode(280276);
            Ctrl_Period_Gaz_Crt = ProtectedRuntime
                .StringDecoder.Decode(280352);
            Ctrl_Period_Gaz_Init = ProtectedRuntime
                .StringDecoder.Decode(280420);
            Risques_Professionnels_Lng = ProtectedRuntime
                .StringDecoder.Decode(280432);
            Risques_Professionnels_Crt = ProtectedRuntime
                .StringDecoder.Decode(280498);
            Risques_Professionnels_Init = ProtectedRuntime
                .StringDecoder.Decode(280544);
            Ctrl_Period_Elec_Lng = ProtectedRuntime
                .StringDecoder.Decode(280552);
            Ctrl_Period_Elec_Crt = ProtectedRuntime
                .StringDecoder.Decode(280634);
            Ctrl_Period_Elec_Init = ProtectedRuntime
                .StringDecoder.Decode(280678);
            Bateval_Lng = ProtectedRuntime
                .StringDecoder.Decode(280690);
            Bateval_Crt = ProtectedRuntime
                .StringDecoder.Decode(280790);
            // Bateval_Init reuses the key just given to Bateval_Crt, 280790, while Bateval_Lng
            // uses 280690. This is the only group in which the repeated key pairs _Crt with _Init.
            Bateval_Init = ProtectedRuntime
                .StringDecoder.Decode(280790);
            Ctrl_Period_Levage_Lng = ProtectedRuntime
                .StringDecoder.Decode(280800);
            Ctrl_Period_Levage_Crt = ProtectedRuntime
                .StringDecoder.Decode(280886);
            Ctrl_Period_Levage_Init = ProtectedRuntime
                .StringDecoder.Decode(280950);
            Hotel_Lng = ProtectedRuntime
                .StringDecoder.Decode(280962);
            // Keys do not have to follow field order. Hotel_Crt uses 274016 while its neighbours
            // use 280962 and 281010, so a new entry's key cannot be worked out from the keys
            // around it.
            Hotel_Crt = ProtectedRuntime
                .StringDecoder.Decode(274016);
            Hotel_Init = ProtectedRuntime
                .StringDecoder.Decode(268024);
            Handicape_Lng = ProtectedRuntime
                .StringDecoder.Decode(281010);
            Handicape_Crt = ProtectedRuntime
                .StringDecoder.Decode(281200);
            // The _Init key here, 279656, is the same one used for Diag_Handicape_Init. The two
            // triples' _Lng and _Crt keys are all distinct.
            Handicape_Init = ProtectedRuntime
                .StringDecoder.Decode(279656);
            Logement_Decent_Lng = ProtectedRuntime
                .StringDecoder.Decode(281344);
            Logement_Decent_Crt = ProtectedRuntime
                .StringDecoder.Decode(281424);
            Logement_Decent_Init = ProtectedRuntime
                .StringDecoder.Decode(266110);
            Residence_de_tourisme_Lng = ProtectedRuntime
                .StringDecoder.Decode(281490);
            Residence_de_tourisme_Crt = ProtectedRuntime
                .StringDecoder.Decode(281562);
            Residence_de_tourisme_Init = ProtectedRuntime
                .StringDecoder.Decode(281606);
            Camping_Lng = ProtectedRuntime
                .StringDecoder.Decode(281616);
            Camping_Crt = ProtectedRuntime
                .StringDecoder.Decode(281696);
            Camping_Init = ProtectedRuntime
                .StringDecoder.Decode(268176);
            Residence_de_loisir_Lng = ProtectedRuntime
                .StringDecoder.Decode(281748);
            Residence_de_loisir_Crt = ProtectedRuntime
                .StringDecoder.Decode(281820);
            Residence_de_loisir_Init = ProtectedRuntime
                .StringDecoder.Decode(281864);
            Village_de_vacances_Lng = ProtectedRuntime
                .StringDecoder.Decode(281874);
            Village_de_vacances_Crt = ProtectedRuntime
                .StringDecoder.Decode(281948);
            Village_de_vacances_Init = ProtectedRuntime
                .StringDecoder.Decode(281994);
            Residence_meublee_Lng = ProtectedRuntime
                .StringDecoder.Decode(282004);
            Residence_meublee_Crt = ProtectedRuntime
                .StringDecoder.Decode(282078);
            Residence_meublee_Init = ProtectedRuntime
                .StringDecoder.Decode(282124);
            Village_en_residence_de_tourisme_Lng = ProtectedRuntime
                .StringDecoder.Decode(282134);
            Village_en_residence_de_tourisme_Crt = ProtectedRuntime
                .StringDecoder.Decode(282250);
            Village_en_residence_de_tourisme_Init = ProtectedRuntime
                .StringDecoder.Decode(282336);
            RT2012_av_Travaux_Lng = ProtectedRuntime
                .StringDecoder.Decode(282350);
            RT2012_av_Travaux_Crt = ProtectedRuntime
                .StringDecoder.Decode(282424);
            // RT2012_av_Travaux_Init and RT2012_ap_Travaux_Init, six lines below, both use key
            // 268796. The two groups differ only in their _Lng and _Crt keys.
            RT2012_av_Travaux_Init = ProtectedRuntime
                .StringDecoder.Decode(268796);
            RT2012_ap_Travaux_Lng = ProtectedRuntime
                .StringDecoder.Decode(282468);
            RT2012_ap_Travaux_Crt = ProtectedRuntime
                .StringDecoder.Decode(282548);
            RT2012_ap_Travaux_Init = ProtectedRuntime
                .StringDecoder.Decode(268796);
            MdlInterne_Lng = ProtectedRuntime
                .StringDecoder.Decode(282592);
            // MdlInterne_Crt reuses the _Lng key 282592. MdlInterne_Init uses 282638.
            MdlInterne_Crt = ProtectedRuntime
                .StringDecoder.Decode(282592);
            MdlInterne_Init = ProtectedRuntime
                .StringDecoder.Decode(282638);
            HomeInspection_Lng = ProtectedRuntime
                .StringDecoder.Decode(282650);
            HomeInspection_Crt = ProtectedRuntime
                .StringDecoder.Decode(282698);
            HomeInspection_Init = ProtectedRuntime
                .StringDecoder.Decode(282736);
            HomeInspection_4PT_Lng = ProtectedRuntime
                .StringDecoder.Decode(282750);
            HomeInspection_4PT_Crt = ProtectedRuntime
                .StringDecoder.Decode(282798);
            HomeInspection_4PT_Init = ProtectedRuntime
                .StringDecoder.Decode(282836);
            HomeInspection_Wind_Lng = ProtectedRuntime
                .StringDecoder.Decode(275398);
            // The HomeInspection_Wind group fills _Lng and _Crt from one key, 275398, and _Init
            // from 275478. Unlike the HomeInspection and HomeInspection_4PT groups above, it does
            // not use three separate keys.
            HomeInspection_Wind_Crt = ProtectedRuntime
                .StringDecoder.Decode(275398);
            HomeInspection_Wind_Init = ProtectedRuntime
                .StringDecoder.Decode(275478);
            HomeInspection_Mold_Lng = ProtectedRuntime
                .StringDecoder.Decode(269368);
            // The HomeInspection_Mold group repeats the Wind pattern: _Lng and _Crt both come from
            // key 269368, and _Init comes from 269402.
            HomeInspection_Mold_Crt = ProtectedRuntime
                .StringDecoder.Decode(269368);
            // This is the last assignment. Once it returns, each of the 180 fields has been
            // assigned exactly once, and the static constructor completes.
            HomeInspection_Mold_Init = ProtectedRuntime
                .StringDecoder.Decode(269402);
        }
        /// <summary>
        /// The constructor is public but empty, and the class is internal, so only code in this
        /// assembly can call it. Creating an instance makes the runtime run the static constructor
        /// first, if it has not run yet. The instance itself holds nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Missions_Nom_Missions_Starndards_ES()
        {
        }
    }
}
