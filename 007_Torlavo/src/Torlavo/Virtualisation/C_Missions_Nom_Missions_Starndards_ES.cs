/*
 * Holds a table of strings in internal static fields, grouped in threes with the suffixes Lng, Crt
 * and Init, and fills every one of them in the static constructor. That constructor first calls
 * StringDecoder.Initialize, StringDecoder.InitializeRuntime and RuntimeGuard.Initialize. It then
 * stores, for each field, the string returned by StringDecoder.Decode for one integer key. The
 * runtime runs the constructor once, before the first read of any field or the first instance is
 * created, so callers only read the fields and never call anything to load them. The instance
 * constructor is empty, and instances carry no state because every field is static.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every member except the empty instance constructor is static, so the type acts as one shared
    /// table for the whole application domain. The fields are internal and not readonly, so any
    /// code in the assembly can overwrite them. Such a write replaces the value for every later
    /// reader and is never undone.
    /// </summary>
    internal class C_Missions_Nom_Missions_Starndards_ES
    {
        /// <summary>
        /// Fields come in groups of three that share a stem and differ only by the suffix Lng, Crt
        /// or Init. Each group is assigned together, in the same Lng, Crt, Init order, in the
        /// static constructor. Adding a group therefore means declaring all three fields here and
        /// adding the three matching Decode assignments there, or the new fields stay null.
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
        internal static string Amiante_ApTvx_Lng;
        internal static string Amiante_ApTvx_Crt;
        internal static string Amiante_ApTvx_Init;
        internal static string Amiante_HAP_Lng;
        internal static string Amiante_HAP_Crt;
        internal static string Amiante_HAP_Init;
        internal static string Amiante_CtrlP_Lng;
        internal static string Amiante_CtrlP_Crt;
        internal static string Amiante_CtrlP_Init;
        internal static string Amiante_M_Emp_Lng;
        internal static string Amiante_M_Emp_Crt;
        internal static string Amiante_M_Emp_Init;
        /// <summary>
        /// Like every field here, these start as null and receive their values in the static
        /// constructor. Code in other types never sees that null, because the runtime finishes the
        /// static constructor before it allows any access to the fields.
        /// </summary>
        internal static string Amiante_DAPP_Lng;
        internal static string Amiante_DAPP_Crt;
        internal static string Amiante_DAPP_Init;
        internal static string Amiante_Strategie_Lng;
        internal static string Amiante_Strategie_Crt;
        internal static string Amiante_Strategie_Init;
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
        internal static string DRIPP_Lng;
        internal static string DRIPP_Crt;
        internal static string DRIPP_Init;
        internal static string Constat_apres_travaux_CREP_Lng;
        internal static string Constat_apres_travaux_CREP_Crt;
        internal static string Constat_apres_travaux_CREP_Init;
        internal static string Exposition_au_plomb_CREPTVX_Lng;
        internal static string Exposition_au_plomb_CREPTVX_Crt;
        internal static string Exposition_au_plomb_CREPTVX_Init;
        internal static string Exposition_au_plomb_CREP_Lng;
        internal static string Exposition_au_plomb_CREP_Crt;
        internal static string Exposition_au_plomb_CREP_Init;
        internal static string Assainissement_Lng;
        internal static string Assainissement_Crt;
        internal static string Assainissement_Init;
        internal static string Piscine_Lng;
        internal static string Piscine_Crt;
        internal static string Piscine_Init;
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
        /// <summary>
        /// This group is declared right after the Diagnostic_de_Performance_Energetique group but
        /// gets its own keys. Its Lng and Crt fields share one key, and its Init key differs from
        /// the Init key of the group above it.
        /// </summary>
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Init;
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
        /// <summary>
        /// Diag_Handicape and the later Handicape group are separate groups with different Lng and
        /// Crt keys, yet their Init fields are assigned from the same key in the static
        /// constructor.
        /// </summary>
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
        /// Bateval is the only group whose Crt and Init fields are filled from one shared key. In
        /// the groups that share a key, it is otherwise always the Lng and Crt pair.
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
        /// The four HomeInspection groups are the last fields declared and the last ones assigned
        /// in the static constructor.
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
        /// NoInlining tells the JIT never to inline this method's body into a caller. The runtime
        /// itself invokes this static constructor exactly once per application domain, the first
        /// time a static field is accessed or an instance is created. Other threads that touch the
        /// type meanwhile block until it finishes, so no reader sees a half-filled table.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        static C_Missions_Nom_Missions_Starndards_ES()
        {
            // These three setup calls come before every Decode call, so whatever state they
            // prepare is in place when the first key is resolved. Moving any field assignment
            // above them would run Decode before that setup.
            ProtectedStrings.StringDecoder.Initialize();
            ProtectedStrings.StringDecoder.InitializeRuntime();
            // If any call in this constructor throws, the runtime wraps the exception in a
            // TypeInitializationException and does not run the constructor again. Every later
            // access to the type in that application domain then throws as well. A failure here
            // therefore makes all fields unreachable rather than leaving only some of them null.
            RuntimeProtection.RuntimeGuard.Initialize();

            // Each statement passes one integer key to Decode and stores the returned string in a
            // single field. Nothing in this class reads a field after assigning it, so every
            // statement affects only its own field. Changing a key here changes only this field's
            // value.
            Amiante_DTA_Lng = ProtectedStrings.StringDecoder.Decode(1156916);
            Amiante_DTA_Crt = ProtectedStrings.StringDecoder.Decode(1156962);
            // Key 1151046 is also passed for the Init fields of the Vente, Travaux, Demol, ApTvx,
            // CtrlP, M_Emp and DAPP groups, so eight Init fields are filled from one key. Because
            // each is a separate call, giving one of them a different key leaves the other seven
            // untouched.
            Amiante_DTA_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_Vente_Lng = ProtectedStrings.StringDecoder.Decode(1157018);
            Amiante_Vente_Crt = ProtectedStrings.StringDecoder.Decode(1157086);
            Amiante_Vente_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_Travaux_Lng = ProtectedStrings.StringDecoder.Decode(1157120);
            Amiante_Travaux_Crt = ProtectedStrings.StringDecoder.Decode(1157196);
            Amiante_Travaux_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_Demol_Lng = ProtectedStrings.StringDecoder.Decode(1157230);
            Amiante_Demol_Crt = ProtectedStrings.StringDecoder.Decode(1157316);
            Amiante_Demol_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_ApTvx_Lng = ProtectedStrings.StringDecoder.Decode(1157352);
            Amiante_ApTvx_Crt = ProtectedStrings.StringDecoder.Decode(1157420);
            Amiante_ApTvx_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            // Amiante_HAP_Lng and Amiante_HAP_Crt pass the same key, 1157464, while most groups
            // use two different keys for these two fields. The same pairing appears in
            // Amiante_Strategie, Metrage_Carrez, Diagnostic_de_Performance_Energetique_Guadloupe,
            // Gestion_Dechets, MdlInterne, HomeInspection_Wind and HomeInspection_Mold.
            Amiante_HAP_Lng = ProtectedStrings.StringDecoder.Decode(1157464);
            Amiante_HAP_Crt = ProtectedStrings.StringDecoder.Decode(1157464);
            // Unlike the eight Amiante groups that share key 1151046 for Init, this group and
            // Amiante_Strategie each pass an Init key of their own.
            Amiante_HAP_Init = ProtectedStrings.StringDecoder.Decode(911280);

            Amiante_CtrlP_Lng = ProtectedStrings.StringDecoder.Decode(1157490);
            Amiante_CtrlP_Crt = ProtectedStrings.StringDecoder.Decode(1157550);
            Amiante_CtrlP_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_M_Emp_Lng = ProtectedStrings.StringDecoder.Decode(1157584);
            Amiante_M_Emp_Crt = ProtectedStrings.StringDecoder.Decode(1157694);
            Amiante_M_Emp_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_DAPP_Lng = ProtectedStrings.StringDecoder.Decode(1157746);
            Amiante_DAPP_Crt = ProtectedStrings.StringDecoder.Decode(1157834);
            Amiante_DAPP_Init = ProtectedStrings.StringDecoder.Decode(1151046);

            Amiante_Strategie_Lng = ProtectedStrings.StringDecoder.Decode(1157876);
            Amiante_Strategie_Crt = ProtectedStrings.StringDecoder.Decode(1157876);
            Amiante_Strategie_Init = ProtectedStrings.StringDecoder.Decode(1157914);

            // Groups are assigned in the same order in which their fields are declared, separated
            // by blank lines. Each statement writes only its own field, so the order of whole
            // groups can change without affecting which value a field receives.
            Diag_termites_Lng = ProtectedStrings.StringDecoder.Decode(1157926);
            Diag_termites_Crt = ProtectedStrings.StringDecoder.Decode(1157974);
            // Diag_termites_Init and Diag_parasites_Init both pass key 450336. This is one of
            // several pairs of Init fields from different groups that share a key, while their Lng
            // and Crt keys stay distinct.
            Diag_termites_Init = ProtectedStrings.StringDecoder.Decode(450336);

            Diag_parasites_Lng = ProtectedStrings.StringDecoder.Decode(1158012);
            Diag_parasites_Crt = ProtectedStrings.StringDecoder.Decode(1158056);
            Diag_parasites_Init = ProtectedStrings.StringDecoder.Decode(450336);

            // Metrage_Carrez passes one key for both Lng and Crt, whereas the neighbouring
            // Mesurage_Boutin group below passes three different keys.
            Metrage_Carrez_Lng = ProtectedStrings.StringDecoder.Decode(1158090);
            Metrage_Carrez_Crt = ProtectedStrings.StringDecoder.Decode(1158090);
            Metrage_Carrez_Init = ProtectedStrings.StringDecoder.Decode(1158136);

            Mesurage_Boutin_Lng = ProtectedStrings.StringDecoder.Decode(1158146);
            Mesurage_Boutin_Crt = ProtectedStrings.StringDecoder.Decode(1158212);
            Mesurage_Boutin_Init = ProtectedStrings.StringDecoder.Decode(1158256);

            DRIPP_Lng = ProtectedStrings.StringDecoder.Decode(1158266);
            DRIPP_Crt = ProtectedStrings.StringDecoder.Decode(1158334);
            DRIPP_Init = ProtectedStrings.StringDecoder.Decode(1158376);

            Constat_apres_travaux_CREP_Lng = ProtectedStrings.StringDecoder.Decode(1158386);
            Constat_apres_travaux_CREP_Crt = ProtectedStrings.StringDecoder.Decode(1158450);
            // Constat_apres_travaux_CREP_Init and Exposition_au_plomb_CREP_Init both pass key
            // 1147394. The Exposition_au_plomb_CREPTVX group between them uses a separate Init
            // key.
            Constat_apres_travaux_CREP_Init = ProtectedStrings.StringDecoder.Decode(1147394);

            Exposition_au_plomb_CREPTVX_Lng = ProtectedStrings.StringDecoder.Decode(1158504);
            Exposition_au_plomb_CREPTVX_Crt = ProtectedStrings.StringDecoder.Decode(1158576);
            Exposition_au_plomb_CREPTVX_Init = ProtectedStrings.StringDecoder.Decode(1158636);

            Exposition_au_plomb_CREP_Lng = ProtectedStrings.StringDecoder.Decode(1158658);
            Exposition_au_plomb_CREP_Crt = ProtectedStrings.StringDecoder.Decode(1158700);
            Exposition_au_plomb_CREP_Init = ProtectedStrings.StringDecoder.Decode(1147394);

            Assainissement_Lng = ProtectedStrings.StringDecoder.Decode(1158746);
            Assainissement_Crt = ProtectedStrings.StringDecoder.Decode(1158806);
            // Key 1158838 is passed again for Gestion_Dechets_Init further down, so these two Init
            // fields come from one key although their groups are not adjacent.
            Assainissement_Init = ProtectedStrings.StringDecoder.Decode(1158838);

            Piscine_Lng = ProtectedStrings.StringDecoder.Decode(1158848);
            Piscine_Crt = ProtectedStrings.StringDecoder.Decode(1158896);
            Piscine_Init = ProtectedStrings.StringDecoder.Decode(26474);

            Gaz_Lng = ProtectedStrings.StringDecoder.Decode(1158916);
            Gaz_Crt = ProtectedStrings.StringDecoder.Decode(1158988);
            Gaz_Init = ProtectedStrings.StringDecoder.Decode(1152720);

            Electricite_Lng = ProtectedStrings.StringDecoder.Decode(1159034);
            Electricite_Crt = ProtectedStrings.StringDecoder.Decode(1159114);
            Electricite_Init = ProtectedStrings.StringDecoder.Decode(26384);

            PPPT_Lng = ProtectedStrings.StringDecoder.Decode(1159162);
            PPPT_Crt = ProtectedStrings.StringDecoder.Decode(1159238);
            PPPT_Init = ProtectedStrings.StringDecoder.Decode(1159290);

            D_Technique_SRU_Lng = ProtectedStrings.StringDecoder.Decode(1159300);
            D_Technique_SRU_Crt = ProtectedStrings.StringDecoder.Decode(1159358);
            D_Technique_SRU_Init = ProtectedStrings.StringDecoder.Decode(1159406);

            Diagnostic_de_Performance_Energetique_Lng = ProtectedStrings.StringDecoder.Decode(1159418);
            Diagnostic_de_Performance_Energetique_Crt = ProtectedStrings.StringDecoder.Decode(1159496);
            Diagnostic_de_Performance_Energetique_Init = ProtectedStrings.StringDecoder.Decode(1159552);

            Diagnostic_de_Performance_Energetique_Guadloupe_Lng = ProtectedStrings.StringDecoder.Decode(1159560);
            Diagnostic_de_Performance_Energetique_Guadloupe_Crt = ProtectedStrings.StringDecoder.Decode(1159560);
            Diagnostic_de_Performance_Energetique_Guadloupe_Init = ProtectedStrings.StringDecoder.Decode(1153246);

            Pret_a_taux_zero_Lng = ProtectedStrings.StringDecoder.Decode(1159614);
            Pret_a_taux_zero_Crt = ProtectedStrings.StringDecoder.Decode(1159748);
            Pret_a_taux_zero_Init = ProtectedStrings.StringDecoder.Decode(1159856);

            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = ProtectedStrings.StringDecoder.Decode(1159868);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = ProtectedStrings.StringDecoder.Decode(1159994);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = ProtectedStrings.StringDecoder.Decode(1160100);

            CertifHabilitabilite_Lng = ProtectedStrings.StringDecoder.Decode(1160114);
            CertifHabilitabilite_Crt = ProtectedStrings.StringDecoder.Decode(1160288);
            CertifHabilitabilite_Init = ProtectedStrings.StringDecoder.Decode(1160418);

            Etat_des_lieux_Lng = ProtectedStrings.StringDecoder.Decode(1160434);
            Etat_des_lieux_Crt = ProtectedStrings.StringDecoder.Decode(1160512);
            Etat_des_lieux_Init = ProtectedStrings.StringDecoder.Decode(1160550);

            Diag_plomb_dans_l_eau_Lng = ProtectedStrings.StringDecoder.Decode(1160560);
            Diag_plomb_dans_l_eau_Crt = ProtectedStrings.StringDecoder.Decode(1160626);
            Diag_plomb_dans_l_eau_Init = ProtectedStrings.StringDecoder.Decode(1160682);

            Ascenseur_Lng = ProtectedStrings.StringDecoder.Decode(1160692);
            Ascenseur_Crt = ProtectedStrings.StringDecoder.Decode(860842);
            Ascenseur_Init = ProtectedStrings.StringDecoder.Decode(627312);

            Radon_Lng = ProtectedStrings.StringDecoder.Decode(1160744);
            Radon_Crt = ProtectedStrings.StringDecoder.Decode(1160786);
            Radon_Init = ProtectedStrings.StringDecoder.Decode(1154104);

            Incendie_Lng = ProtectedStrings.StringDecoder.Decode(1160800);
            Incendie_Crt = ProtectedStrings.StringDecoder.Decode(1160884);
            Incendie_Init = ProtectedStrings.StringDecoder.Decode(1148076);

            Diag_Handicape_Lng = ProtectedStrings.StringDecoder.Decode(1160948);
            Diag_Handicape_Crt = ProtectedStrings.StringDecoder.Decode(1161076);
            Diag_Handicape_Init = ProtectedStrings.StringDecoder.Decode(1161172);

            Diag_Performance_Numerique_Lng = ProtectedStrings.StringDecoder.Decode(1161184);
            Diag_Performance_Numerique_Crt = ProtectedStrings.StringDecoder.Decode(1161254);
            Diag_Performance_Numerique_Init = ProtectedStrings.StringDecoder.Decode(1161306);

            Infiltrometrie_Lng = ProtectedStrings.StringDecoder.Decode(1161316);
            Infiltrometrie_Crt = ProtectedStrings.StringDecoder.Decode(1161396);
            Infiltrometrie_Init = ProtectedStrings.StringDecoder.Decode(1161460);

            Gestion_Dechets_Lng = ProtectedStrings.StringDecoder.Decode(1161472);
            Gestion_Dechets_Crt = ProtectedStrings.StringDecoder.Decode(1161472);
            // Gestion_Dechets combines two of the sharing patterns seen here: its Lng and Crt
            // share key 1161472, and its Init shares key 1158838 with Assainissement_Init.
            Gestion_Dechets_Init = ProtectedStrings.StringDecoder.Decode(1158838);

            Tantiemes_de_copro_Lng = ProtectedStrings.StringDecoder.Decode(1161514);
            Tantiemes_de_copro_Crt = ProtectedStrings.StringDecoder.Decode(1161596);
            Tantiemes_de_copro_Init = ProtectedStrings.StringDecoder.Decode(1161650);

            Ctrl_Climatisation_Lng = ProtectedStrings.StringDecoder.Decode(1161662);
            Ctrl_Climatisation_Crt = ProtectedStrings.StringDecoder.Decode(1161744);
            Ctrl_Climatisation_Init = ProtectedStrings.StringDecoder.Decode(26198);

            Ctrl_Period_Gaz_Lng = ProtectedStrings.StringDecoder.Decode(1161792);
            Ctrl_Period_Gaz_Crt = ProtectedStrings.StringDecoder.Decode(1161868);
            Ctrl_Period_Gaz_Init = ProtectedStrings.StringDecoder.Decode(1161936);

            Risques_Professionnels_Lng = ProtectedStrings.StringDecoder.Decode(1161948);
            Risques_Professionnels_Crt = ProtectedStrings.StringDecoder.Decode(1162014);
            Risques_Professionnels_Init = ProtectedStrings.StringDecoder.Decode(1162060);

            Ctrl_Period_Elec_Lng = ProtectedStrings.StringDecoder.Decode(1162068);
            Ctrl_Period_Elec_Crt = ProtectedStrings.StringDecoder.Decode(1162150);
            Ctrl_Period_Elec_Init = ProtectedStrings.StringDecoder.Decode(1162194);

            Bateval_Lng = ProtectedStrings.StringDecoder.Decode(1162206);
            Bateval_Crt = ProtectedStrings.StringDecoder.Decode(1162306);
            // Here Crt and Init pass key 1162306, while Bateval_Lng has a separate key. This
            // reverses the usual sharing pattern, in which it is Lng and Crt that match.
            Bateval_Init = ProtectedStrings.StringDecoder.Decode(1162306);

            Ctrl_Period_Levage_Lng = ProtectedStrings.StringDecoder.Decode(1162316);
            Ctrl_Period_Levage_Crt = ProtectedStrings.StringDecoder.Decode(1162402);
            Ctrl_Period_Levage_Init = ProtectedStrings.StringDecoder.Decode(1162466);

            Hotel_Lng = ProtectedStrings.StringDecoder.Decode(1162478);
            Hotel_Crt = ProtectedStrings.StringDecoder.Decode(258168);
            Hotel_Init = ProtectedStrings.StringDecoder.Decode(1149612);

            Handicape_Lng = ProtectedStrings.StringDecoder.Decode(1162526);
            Handicape_Crt = ProtectedStrings.StringDecoder.Decode(1162716);
            // Handicape_Init passes key 1161172, the same key as Diag_Handicape_Init, while the
            // Lng and Crt keys of the two groups all differ.
            Handicape_Init = ProtectedStrings.StringDecoder.Decode(1161172);

            Logement_Decent_Lng = ProtectedStrings.StringDecoder.Decode(1162860);
            Logement_Decent_Crt = ProtectedStrings.StringDecoder.Decode(1162940);
            Logement_Decent_Init = ProtectedStrings.StringDecoder.Decode(1147884);

            Residence_de_tourisme_Lng = ProtectedStrings.StringDecoder.Decode(1163006);
            Residence_de_tourisme_Crt = ProtectedStrings.StringDecoder.Decode(1163078);
            Residence_de_tourisme_Init = ProtectedStrings.StringDecoder.Decode(1163122);

            Camping_Lng = ProtectedStrings.StringDecoder.Decode(1163132);
            Camping_Crt = ProtectedStrings.StringDecoder.Decode(1163212);
            Camping_Init = ProtectedStrings.StringDecoder.Decode(1149764);

            Residence_de_loisir_Lng = ProtectedStrings.StringDecoder.Decode(1163264);
            Residence_de_loisir_Crt = ProtectedStrings.StringDecoder.Decode(1163336);
            Residence_de_loisir_Init = ProtectedStrings.StringDecoder.Decode(1163380);

            Village_de_vacances_Lng = ProtectedStrings.StringDecoder.Decode(1163390);
            Village_de_vacances_Crt = ProtectedStrings.StringDecoder.Decode(1163464);
            Village_de_vacances_Init = ProtectedStrings.StringDecoder.Decode(1163510);

            Residence_meublee_Lng = ProtectedStrings.StringDecoder.Decode(1163520);
            Residence_meublee_Crt = ProtectedStrings.StringDecoder.Decode(1163594);
            Residence_meublee_Init = ProtectedStrings.StringDecoder.Decode(1163640);

            Village_en_residence_de_tourisme_Lng = ProtectedStrings.StringDecoder.Decode(1163650);
            Village_en_residence_de_tourisme_Crt = ProtectedStrings.StringDecoder.Decode(1163766);
            Village_en_residence_de_tourisme_Init = ProtectedStrings.StringDecoder.Decode(1163852);

            RT2012_av_Travaux_Lng = ProtectedStrings.StringDecoder.Decode(1163866);
            RT2012_av_Travaux_Crt = ProtectedStrings.StringDecoder.Decode(1163940);
            RT2012_av_Travaux_Init = ProtectedStrings.StringDecoder.Decode(1150384);

            RT2012_ap_Travaux_Lng = ProtectedStrings.StringDecoder.Decode(1163984);
            RT2012_ap_Travaux_Crt = ProtectedStrings.StringDecoder.Decode(1164064);
            // RT2012_av_Travaux_Init and RT2012_ap_Travaux_Init both pass key 1150384, so the two
            // RT2012 groups differ only in their Lng and Crt keys.
            RT2012_ap_Travaux_Init = ProtectedStrings.StringDecoder.Decode(1150384);

            MdlInterne_Lng = ProtectedStrings.StringDecoder.Decode(1164108);
            MdlInterne_Crt = ProtectedStrings.StringDecoder.Decode(1164108);
            MdlInterne_Init = ProtectedStrings.StringDecoder.Decode(1164154);

            // Of the four HomeInspection groups, this one and the 4PT group pass three different
            // keys. The Wind and Mold groups below pass one key for both Lng and Crt.
            HomeInspection_Lng = ProtectedStrings.StringDecoder.Decode(1164166);
            HomeInspection_Crt = ProtectedStrings.StringDecoder.Decode(1164214);
            HomeInspection_Init = ProtectedStrings.StringDecoder.Decode(1164252);

            HomeInspection_4PT_Lng = ProtectedStrings.StringDecoder.Decode(1164266);
            HomeInspection_4PT_Crt = ProtectedStrings.StringDecoder.Decode(1164314);
            HomeInspection_4PT_Init = ProtectedStrings.StringDecoder.Decode(1164352);

            HomeInspection_Wind_Lng = ProtectedStrings.StringDecoder.Decode(1156824);
            HomeInspection_Wind_Crt = ProtectedStrings.StringDecoder.Decode(1156824);
            HomeInspection_Wind_Init = ProtectedStrings.StringDecoder.Decode(1156904);

            HomeInspection_Mold_Lng = ProtectedStrings.StringDecoder.Decode(772676);
            HomeInspection_Mold_Crt = ProtectedStrings.StringDecoder.Decode(772676);
            // This is the last assignment. Once the constructor returns, every field holds
            // whatever Decode returned for its key, and no other code in this class writes to the
            // fields again.
            HomeInspection_Mold_Init = ProtectedStrings.StringDecoder.Decode(1150946);
        }

        /// <summary>
        /// This constructor neither reads nor writes any field. Creating an instance still runs the
        /// static constructor first if it has not yet run, so a TypeInitializationException from
        /// the Decode calls above can surface here.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public C_Missions_Nom_Missions_Starndards_ES()
        {
        }
    }
}
