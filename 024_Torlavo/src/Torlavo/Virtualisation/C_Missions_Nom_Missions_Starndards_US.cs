/*
 * Holds a fixed table of string fields, grouped in threes under one name prefix with the suffixes
 * _Lng, _Crt and _Init, so other code in the assembly can read an entry's three strings by field
 * name. No field is a literal: each one is filled by a call to
 * dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6 with an integer argument, and readers see
 * whatever that call returns. The class has no methods or state beyond these fields. Readers need
 * no call order, because the runtime finishes every initializer before any field value is handed
 * out.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// There is no constructor and no method, and all 183 fields are static, so the class is used
    /// only through its type name. The first access to any one field runs all 183 initializers, in
    /// the order written, before that value is returned. Without a static constructor the runtime
    /// may run them earlier than that first access, but never later. If L3hoFlcqP6 throws for any
    /// argument, that access fails with a TypeInitializationException, and every later access to
    /// the type fails the same way.
    /// </summary>
    class C_Missions_Nom_Missions_Starndards_US
    {
        /// <summary>
        /// Every field has the same shape: the integer passed to L3hoFlcqP6 is the only thing that
        /// differs from one initializer to the next. Two fields with the same argument therefore
        /// get the results of the same call made twice, and changing a field means changing only
        /// its integer. The fields are not readonly, so an assignment anywhere in the assembly
        /// replaces the value for every later reader until the process ends.
        /// </summary>
        static internal string Amiante_DTA_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439976);
        static internal string Amiante_DTA_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440018);
        /// <summary>
        /// The _Init fields of the nine groups from Amiante_DTA to Amiante_ApTvx all pass 440066,
        /// while the _Lng and _Crt arguments of those nine groups are all distinct from each other.
        /// </summary>
        static internal string Amiante_DTA_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        /// <summary>
        /// Apart from the repeated _Init argument, arguments in this run rise field by field:
        /// 439976, 440018, then 440066 for the _Init, then 440076 here. The step between them is
        /// not constant, so a new field's argument cannot be worked out from its position in the
        /// list.
        /// </summary>
        static internal string Amiante_Vente_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440076);
        static internal string Amiante_Vente_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440138);
        static internal string Amiante_Vente_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_Strategie_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440172);
        static internal string Amiante_Strategie_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440232);
        static internal string Amiante_Strategie_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_Travaux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440266);
        static internal string Amiante_Travaux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440334);
        static internal string Amiante_Travaux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_Demol_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440372);
        static internal string Amiante_Demol_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440440);
        static internal string Amiante_Demol_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_DAPP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440478);
        static internal string Amiante_DAPP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440576);
        static internal string Amiante_DAPP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_CtrlP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440622);
        static internal string Amiante_CtrlP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440682);
        static internal string Amiante_CtrlP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_M_Emp_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440726);
        static internal string Amiante_M_Emp_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440794);
        static internal string Amiante_M_Emp_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        static internal string Amiante_ApTvx_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440842);
        static internal string Amiante_ApTvx_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440908);
        static internal string Amiante_ApTvx_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440066);
        /// <summary>
        /// Amiante_HAP breaks the pattern of the groups above: its _Lng and _Crt both pass 440958,
        /// and its _Init passes 440988 rather than the shared 440066.
        /// </summary>
        static internal string Amiante_HAP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440958);
        static internal string Amiante_HAP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440958);
        static internal string Amiante_HAP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(440988);
        /// <summary>
        /// Diag_termites_Init and Diag_parasites_Init below both pass 441086, so these two groups
        /// share their _Init argument while their _Lng and _Crt arguments differ.
        /// </summary>
        static internal string Diag_termites_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441000);
        static internal string Diag_termites_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441048);
        static internal string Diag_termites_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441086);
        static internal string Diag_parasites_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441096);
        static internal string Diag_parasites_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441130);
        static internal string Diag_parasites_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441086);
        /// <summary>
        /// Metrage_Carrez and Mesurage_Boutin pass identical arguments in all six fields: 441162
        /// for each _Lng and _Crt, and 18268 for each _Init. A change meant for only one of the two
        /// groups must be made on that group's own fields.
        /// </summary>
        static internal string Metrage_Carrez_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441162);
        static internal string Metrage_Carrez_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441162);
        /// <summary>
        /// 18268 lies far below the 439976 to 446142 range that most arguments fall in. Several
        /// fields further down also pass such lower values, and they go through the same call as
        /// every other field.
        /// </summary>
        static internal string Metrage_Carrez_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(18268);
        static internal string Mesurage_Boutin_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441162);
        static internal string Mesurage_Boutin_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441162);
        static internal string Mesurage_Boutin_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(18268);
        /// <summary>
        /// Exposition_au_plomb_CREPTVX_Init passes 441310, unlike the 436052 that DRIPP_Init and
        /// Exposition_au_plomb_CREP_Init share below.
        /// </summary>
        static internal string Exposition_au_plomb_CREPTVX_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441214);
        static internal string Exposition_au_plomb_CREPTVX_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441284);
        static internal string Exposition_au_plomb_CREPTVX_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441310);
        static internal string DRIPP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441324);
        static internal string DRIPP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441376);
        /// <summary>
        /// DRIPP_Init and Exposition_au_plomb_CREP_Init, three lines apart, both pass 436052, which
        /// is below every other argument in this stretch.
        /// </summary>
        static internal string DRIPP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(436052);
        static internal string Exposition_au_plomb_CREP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441406);
        static internal string Exposition_au_plomb_CREP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441468);
        static internal string Exposition_au_plomb_CREP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(436052);
        static internal string Constat_apres_travaux_CREP_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441498);
        static internal string Constat_apres_travaux_CREP_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441584);
        static internal string Constat_apres_travaux_CREP_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441634);
        static internal string Assainissement_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441644);
        static internal string Assainissement_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441682);
        /// <summary>
        /// Assainissement_Init passes 441698, the same argument that Gestion_Dechets_Init uses
        /// further down.
        /// </summary>
        static internal string Assainissement_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441698);
        static internal string Piscine_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441708);
        static internal string Piscine_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441742);
        static internal string Piscine_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441766);
        /// <summary>
        /// In the Gaz group, _Crt and _Init both pass 441834, while _Lng passes 441774.
        /// </summary>
        static internal string Gaz_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441774);
        static internal string Gaz_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441834);
        static internal string Gaz_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441834);
        static internal string Electricite_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441844);
        static internal string Electricite_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441904);
        /// <summary>
        /// Electricite_Init passes 24072, outside the rising run formed by its neighbours 441904
        /// and 441928.
        /// </summary>
        static internal string Electricite_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(24072);
        static internal string PPPT_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441928);
        static internal string PPPT_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441990);
        static internal string PPPT_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442036);
        static internal string D_Technique_SRU_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442048);
        static internal string D_Technique_SRU_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442112);
        static internal string D_Technique_SRU_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442158);
        static internal string Diagnostic_de_Performance_Energetique_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442166);
        static internal string Diagnostic_de_Performance_Energetique_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442228);
        static internal string Diagnostic_de_Performance_Energetique_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442268);
        static internal string Diagnostic_de_Performance_Energetique_Guadloupe_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442276);
        static internal string Diagnostic_de_Performance_Energetique_Guadloupe_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442334);
        static internal string Diagnostic_de_Performance_Energetique_Guadloupe_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442368);
        static internal string Pret_a_taux_zero_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442378);
        static internal string Pret_a_taux_zero_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442496);
        static internal string Pret_a_taux_zero_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442570);
        /// <summary>
        /// Etat_des_Risques_Naturels_Miniers_et_Technologiques passes 442582 for both _Lng and
        /// _Crt; only its _Init differs, at 442686.
        /// </summary>
        static internal string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442582);
        static internal string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442582);
        static internal string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442686);
        static internal string CertifHabilitabilite_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442700);
        static internal string CertifHabilitabilite_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442824);
        static internal string CertifHabilitabilite_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442906);
        static internal string Etat_des_lieux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442918);
        static internal string Etat_des_lieux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(442980);
        static internal string Etat_des_lieux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443026);
        static internal string Diag_plomb_dans_l_eau_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443036);
        static internal string Diag_plomb_dans_l_eau_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443094);
        static internal string Diag_plomb_dans_l_eau_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443130);
        static internal string Ascenseur_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443140);
        static internal string Ascenseur_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443182);
        static internal string Ascenseur_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443202);
        static internal string Radon_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443210);
        /// <summary>
        /// Radon_Crt passes 21064, while Radon_Lng and Radon_Init pass 443210 and 443246, so in
        /// this group only the middle field steps outside the rising run.
        /// </summary>
        static internal string Radon_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21064);
        static internal string Radon_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443246);
        static internal string Incendie_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443254);
        static internal string Incendie_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443302);
        static internal string Incendie_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443326);
        static internal string Diag_Handicape_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443336);
        static internal string Diag_Handicape_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443394);
        static internal string Diag_Handicape_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443436);
        static internal string Diag_Performance_Numerique_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443446);
        static internal string Diag_Performance_Numerique_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443504);
        static internal string Diag_Performance_Numerique_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443552);
        static internal string Infiltrometrie_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443562);
        static internal string Infiltrometrie_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443630);
        static internal string Infiltrometrie_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443680);
        static internal string Gestion_Dechets_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443690);
        static internal string Gestion_Dechets_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443726);
        /// <summary>
        /// Gestion_Dechets_Init repeats the 441698 used by Assainissement_Init.
        /// </summary>
        static internal string Gestion_Dechets_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(441698);
        static internal string Tantiemes_de_copro_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443750);
        static internal string Tantiemes_de_copro_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443844);
        static internal string Tantiemes_de_copro_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443896);
        static internal string Ctrl_Climatisation_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443908);
        static internal string Ctrl_Climatisation_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443956);
        static internal string Ctrl_Climatisation_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443990);
        static internal string Ctrl_Period_Gaz_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444002);
        static internal string Ctrl_Period_Gaz_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444074);
        static internal string Ctrl_Period_Gaz_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444126);
        static internal string Risques_Professionnels_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444138);
        static internal string Risques_Professionnels_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444204);
        static internal string Risques_Professionnels_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444248);
        static internal string Ctrl_Period_Elec_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444260);
        static internal string Ctrl_Period_Elec_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444346);
        static internal string Ctrl_Period_Elec_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444404);
        static internal string Bateval_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444416);
        static internal string Bateval_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444496);
        /// <summary>
        /// Bateval_Init passes 444496, the same argument as Bateval_Crt on the line above.
        /// </summary>
        static internal string Bateval_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444496);
        static internal string Ctrl_Period_Levage_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444506);
        static internal string Ctrl_Period_Levage_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444582);
        static internal string Ctrl_Period_Levage_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444640);
        static internal string Hotel_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444652);
        /// <summary>
        /// Hotel_Crt passes 252214 and Hotel_Init passes 438588, both below Hotel_Lng at 444652, so
        /// of the three only _Lng sits in the rising run.
        /// </summary>
        static internal string Hotel_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(252214);
        static internal string Hotel_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(438588);
        static internal string Handicape_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444694);
        static internal string Handicape_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444766);
        /// <summary>
        /// Handicape_Init passes 443436, the same argument as Diag_Handicape_Init.
        /// </summary>
        static internal string Handicape_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(443436);
        static internal string Logement_Decent_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444822);
        static internal string Logement_Decent_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444888);
        static internal string Logement_Decent_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444946);
        static internal string Residence_de_tourisme_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444956);
        static internal string Residence_de_tourisme_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(444994);
        static internal string Residence_de_tourisme_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445010);
        static internal string Camping_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445018);
        static internal string Camping_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445064);
        /// <summary>
        /// Camping_Init passes 438740, while its _Lng and _Crt pass 445018 and 445064.
        /// </summary>
        static internal string Camping_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(438740);
        static internal string Residence_de_loisir_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445088);
        static internal string Residence_de_loisir_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445148);
        static internal string Residence_de_loisir_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445186);
        static internal string Village_de_vacances_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445196);
        static internal string Village_de_vacances_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445254);
        static internal string Village_de_vacances_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445290);
        static internal string Residence_meublee_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445300);
        static internal string Residence_meublee_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445362);
        static internal string Residence_meublee_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445408);
        static internal string Village_en_residence_de_tourisme_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445418);
        static internal string Village_en_residence_de_tourisme_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445494);
        static internal string Village_en_residence_de_tourisme_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445548);
        static internal string RT2012_av_Travaux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445560);
        static internal string RT2012_av_Travaux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445650);
        /// <summary>
        /// RT2012_av_Travaux_Init and RT2012_ap_Travaux_Init both pass 439360, so these two groups
        /// differ only in their _Lng and _Crt arguments.
        /// </summary>
        static internal string RT2012_av_Travaux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439360);
        static internal string RT2012_ap_Travaux_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445710);
        static internal string RT2012_ap_Travaux_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445806);
        static internal string RT2012_ap_Travaux_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439360);
        /// <summary>
        /// MdlInterne_Lng and MdlInterne_Crt both pass 445860; only MdlInterne_Init differs, at
        /// 445902.
        /// </summary>
        static internal string MdlInterne_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445860);
        static internal string MdlInterne_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445860);
        static internal string MdlInterne_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445902);
        static internal string HomeInspection_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445914);
        static internal string HomeInspection_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445962);
        static internal string HomeInspection_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(445996);
        static internal string HomeInspection_4PT_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(446010);
        static internal string HomeInspection_4PT_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(446030);
        /// <summary>
        /// HomeInspection_4PT_Init passes 439814, below the 446010 and 446030 of its _Lng and _Crt.
        /// </summary>
        static internal string HomeInspection_4PT_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439814);
        static internal string HomeInspection_Wind_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(446062);
        static internal string HomeInspection_Wind_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(446096);
        static internal string HomeInspection_Wind_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(446142);
        /// <summary>
        /// HomeInspection_Mold passes 439932 for both _Lng and _Crt and 439966 for _Init. These
        /// values are below the 446142 of HomeInspection_Wind_Init just above, so the last group in
        /// the list does not carry the highest arguments.
        /// </summary>
        static internal string HomeInspection_Mold_Lng = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439932);
        static internal string HomeInspection_Mold_Crt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439932);
        static internal string HomeInspection_Mold_Init = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(439966);
    }
}
