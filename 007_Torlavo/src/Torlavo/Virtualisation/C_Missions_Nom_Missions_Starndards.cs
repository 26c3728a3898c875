/*
 * Holds, for each inspection module, three static strings, each built once by passing an integer
 * to StringManip.GetDecompose. The fields are grouped by module, and every group has one member
 * each with the suffixes Lng, Crt and Init. The class has no methods, lookups or tables: other
 * code reads a field by its name. Because there is no static constructor, the runtime runs every
 * initializer here, in declaration order, at some point before the first static field is read.
 * Reading any single field therefore computes every string in the class.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// With no access modifier the class is internal. It declares only static fields and no
    /// constructor, so the language still supplies a default public instance constructor, but an
    /// instance holds no state. If any GetDecompose call throws during type initialization, every
    /// later access to any field here raises TypeInitializationException for the rest of the
    /// application domain's life.
    /// </summary>
    class C_Missions_Nom_Missions_Starndards
    {
        #region DOSSIERS DES MODULES

        // Amiante
        static internal string Amiante_DTA_Lng = StringManip.GetDecompose(1146218);
        /// <summary>
        /// Crt counterpart of the DTA entry. Like every field in this class it is static but
        /// neither readonly nor const, so any code in the assembly may reassign it. Its value is
        /// only known at run time, so it cannot appear in a switch case label, an attribute
        /// argument or a default parameter value.
        /// </summary>
        static internal string Amiante_DTA_Crt = StringManip.GetDecompose(1146272);
        /// <summary>
        /// DTA, Vente, Travaux, Demol, DAPP and CtrlP all pass 218786 for their Init field. Each
        /// field still makes its own call, so these are six separate fields built from one
        /// argument, and reassigning one leaves the other five unchanged.
        /// </summary>
        static internal string Amiante_DTA_Init = StringManip.GetDecompose(218786);
        static internal string Amiante_Vente_Lng = StringManip.GetDecompose(1146302);
        static internal string Amiante_Vente_Crt = StringManip.GetDecompose(1146360);
        static internal string Amiante_Vente_Init = StringManip.GetDecompose(218786);
        static internal string Amiante_Travaux_Lng = StringManip.GetDecompose(1146394);
        static internal string Amiante_Travaux_Crt = StringManip.GetDecompose(1146450);
        static internal string Amiante_Travaux_Init = StringManip.GetDecompose(218786);
        static internal string Amiante_Demol_Lng = StringManip.GetDecompose(1146460);
        static internal string Amiante_Demol_Crt = StringManip.GetDecompose(1146522);
        static internal string Amiante_Demol_Init = StringManip.GetDecompose(218786);
        static internal string Amiante_DAPP_Lng = StringManip.GetDecompose(1146556);
        static internal string Amiante_DAPP_Crt = StringManip.GetDecompose(1146628);
        static internal string Amiante_DAPP_Init = StringManip.GetDecompose(218786);
        static internal string Amiante_HAP_Lng = StringManip.GetDecompose(1146660);
        static internal string Amiante_HAP_Crt = StringManip.GetDecompose(1146686);
        /// <summary>
        /// HAP passes 911280 here instead of the 218786 shared by most of its siblings. Strategie
        /// (151486) and M_Emp (257460) below also differ, so code that compares Init values across
        /// this family cannot assume one value for all of them.
        /// </summary>
        static internal string Amiante_HAP_Init = StringManip.GetDecompose(911280);
        static internal string Amiante_CtrlP_Lng = StringManip.GetDecompose(1146716);
        static internal string Amiante_CtrlP_Crt = StringManip.GetDecompose(1146774);
        static internal string Amiante_CtrlP_Init = StringManip.GetDecompose(218786);
        static internal string Amiante_Strategie_Lng = StringManip.GetDecompose(1146808);
        static internal string Amiante_Strategie_Crt = StringManip.GetDecompose(1146862);
        static internal string Amiante_Strategie_Init = StringManip.GetDecompose(151486);
        static internal string Amiante_M_Emp_Lng = StringManip.GetDecompose(1146904);
        static internal string Amiante_M_Emp_Crt = StringManip.GetDecompose(1146970);
        /// <summary>
        /// This is the last triple of the first family. The after-works group that follows is kept
        /// as its own three fields under a separate heading rather than as another entry in this
        /// list.
        /// </summary>
        static internal string Amiante_M_Emp_Init = StringManip.GetDecompose(257460);

        // Amiante apres travaux
        static internal string Amiante_ApTvx_Init = StringManip.GetDecompose(1148644);
        /// <summary>
        /// Unlike every other group, this group declares its Init field before Lng and Crt, so the
        /// Init call runs first. No initializer in this class reads another field, so reordering
        /// declarations here changes only the order in which the calls are made.
        /// </summary>
        static internal string Amiante_ApTvx_Lng = StringManip.GetDecompose(1148560);
        static internal string Amiante_ApTvx_Crt = StringManip.GetDecompose(1148610);




        // Termites et Insectes xylophages
        static internal string Diag_termites_Lng = StringManip.GetDecompose(1147004);
        /// <summary>
        /// Termites and parasites form two separate triples. None of their six arguments is shared
        /// with any other field, so each of these strings has its own input.
        /// </summary>
        static internal string Diag_termites_Crt = StringManip.GetDecompose(1147084);
        static internal string Diag_termites_Init = StringManip.GetDecompose(450336);
        static internal string Diag_parasites_Lng = StringManip.GetDecompose(1147114);
        static internal string Diag_parasites_Crt = StringManip.GetDecompose(1147150);
        static internal string Diag_parasites_Init = StringManip.GetDecompose(1147182);

        // Metrage Carrez
        static internal string Metrage_Carrez_Lng = StringManip.GetDecompose(1147192);
        /// <summary>
        /// Lng and Crt both pass 1147192, so this group's two fields come from one input. The same
        /// holds for PTZ, Etat des lieux, plomb dans l'eau, Infiltrometrie, climatisation, Bateval,
        /// Camping and Mold below, whose fields stay independent all the same.
        /// </summary>
        static internal string Metrage_Carrez_Crt = StringManip.GetDecompose(1147192);
        /// <summary>
        /// Carrez and Boutin pass the same argument, 35604, for Init, while their Lng and Crt
        /// arguments differ.
        /// </summary>
        static internal string Metrage_Carrez_Init = StringManip.GetDecompose(35604);

        // Metrage Boutin
        static internal string Mesurage_Boutin_Lng = StringManip.GetDecompose(1147236);
        static internal string Mesurage_Boutin_Crt = StringManip.GetDecompose(1147294);
        static internal string Mesurage_Boutin_Init = StringManip.GetDecompose(35604);

        // CREP
        static internal string Exposition_au_plomb_CREP_Lng = StringManip.GetDecompose(1147338);
        static internal string Exposition_au_plomb_CREP_Crt = StringManip.GetDecompose(26372);
        /// <summary>
        /// The CREP Init argument 1147394 is also used for the DRIPP and Constat_apres_travaux_CREP
        /// Init fields further down, so all three Init fields are built from one input.
        /// </summary>
        static internal string Exposition_au_plomb_CREP_Init = StringManip.GetDecompose(1147394);

        // piscine
        static internal string Piscine_Lng = StringManip.GetDecompose(1147446);
        static internal string Piscine_Crt = StringManip.GetDecompose(327802); 
        static internal string Piscine_Init = StringManip.GetDecompose(677160);

        // assainissement
        static internal string Assainissement_Lng = StringManip.GetDecompose(1147402);
        static internal string Assainissement_Crt = StringManip.GetDecompose(26324);
        /// <summary>
        /// Each group makes its three calls one after another in declaration order, so any
        /// exception from one of them stops initialization before the later groups are reached.
        /// </summary>
        static internal string Assainissement_Init = StringManip.GetDecompose(617026);
        

        // gaz
        static internal string Gaz_Lng = StringManip.GetDecompose(1147476);
        static internal string Gaz_Crt = StringManip.GetDecompose(26410);
        /// <summary>
        /// Gaz passes 26410 for both Crt and Init. PPPT (26574) and DPE (25896) do the same, while
        /// most other groups pass different arguments for those two fields.
        /// </summary>
        static internal string Gaz_Init = StringManip.GetDecompose(26410);
        

        //Electricite
        static internal string Electricite_Lng = StringManip.GetDecompose(1147526);
        static internal string Electricite_Crt = StringManip.GetDecompose(327690);
        static internal string Electricite_Init = StringManip.GetDecompose(491686);


        //PPPT
        static internal string PPPT_Lng = StringManip.GetDecompose(1147592);
        static internal string PPPT_Crt = StringManip.GetDecompose(26574);
        static internal string PPPT_Init = StringManip.GetDecompose(26574);

        //DTECH
        static internal string D_Technique_SRU_Lng = StringManip.GetDecompose(1147670);
        static internal string D_Technique_SRU_Crt = StringManip.GetDecompose(773968);
        /// <summary>
        /// The DTECH triple uses three different arguments, one per field, like most groups in this
        /// class.
        /// </summary>
        static internal string D_Technique_SRU_Init = StringManip.GetDecompose(26564);


        //DPE
        static internal string Diagnostic_de_Performance_Energetique_Lng = StringManip.GetDecompose(1147704);
        static internal string Diagnostic_de_Performance_Energetique_Crt = StringManip.GetDecompose(25896);
        static internal string Diagnostic_de_Performance_Energetique_Init = StringManip.GetDecompose(25896);


        //PTZ
        static internal string Pret_a_taux_zero_Lng = StringManip.GetDecompose(774178);
        static internal string Pret_a_taux_zero_Crt = StringManip.GetDecompose(774178);
        static internal string Pret_a_taux_zero_Init = StringManip.GetDecompose(1147782);


        //ERNMT - Etat des Risques Naturels Miniers et Technologiques
        static internal string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = StringManip.GetDecompose(327626);
        /// <summary>
        /// The ERNMT triple uses three different arguments. Its heading comment gives the full name
        /// that the field names spell out.
        /// </summary>
        static internal string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = StringManip.GetDecompose(1147792);
        static internal string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = StringManip.GetDecompose(1147818);





        /// <summary>
        /// This triple has no heading comment, unlike its neighbours, but it is declared and
        /// initialized the same way and keeps the same Lng, Crt and Init suffixes.
        /// </summary>
        static internal string CertifHabilitabilite_Lng = StringManip.GetDecompose(1147828);
        static internal string CertifHabilitabilite_Crt = StringManip.GetDecompose(773696);
        static internal string CertifHabilitabilite_Init = StringManip.GetDecompose(1147884);

		//Etat des lieux
		static internal string Etat_des_lieux_Lng = StringManip.GetDecompose(327882);
		static internal string Etat_des_lieux_Crt = StringManip.GetDecompose(327882);
		static internal string Etat_des_lieux_Init = StringManip.GetDecompose(25980);
		
		//PlombEau
		static internal string Diag_plomb_dans_l_eau_Lng = StringManip.GetDecompose(1147894);
		static internal string Diag_plomb_dans_l_eau_Crt = StringManip.GetDecompose(1147894);
		/// <summary>
		/// Plomb dans l'eau is one of the groups whose Lng and Crt share an argument (1147894); its
		/// Init uses a different one.
		/// </summary>
		static internal string Diag_plomb_dans_l_eau_Init = StringManip.GetDecompose(676766);

		//Ascenseurs
		static internal string Ascenseur_Lng = StringManip.GetDecompose(1147942);
		static internal string Ascenseur_Crt = StringManip.GetDecompose(26302);
		static internal string Ascenseur_Init = StringManip.GetDecompose(627312);

		//radon
		static internal string Radon_Lng = StringManip.GetDecompose(1147976);
		static internal string Radon_Crt = StringManip.GetDecompose(26496);
		static internal string Radon_Init = StringManip.GetDecompose(635118);

		//Incendie
		static internal string Incendie_Lng = StringManip.GetDecompose(1148002);
		static internal string Incendie_Crt = StringManip.GetDecompose(1148034);
		/// <summary>
		/// The Incendie triple uses three different arguments, none shared with another field.
		/// </summary>
		static internal string Incendie_Init = StringManip.GetDecompose(1148076);

        //Diag_Handicapé
        static internal string Diag_Handicape_Lng = StringManip.GetDecompose(1148086);
        static internal string Diag_Handicape_Crt = StringManip.GetDecompose(1148150);
        /// <summary>
        /// Diag_Handicape and the later Handicape group are separate triples with different
        /// arguments for all three fields, so code must name the one it means rather than treat
        /// them as interchangeable.
        /// </summary>
        static internal string Diag_Handicape_Init = StringManip.GetDecompose(666002);

		// DRIPP
		static internal string DRIPP_Lng = StringManip.GetDecompose(1148194);
		static internal string DRIPP_Crt = StringManip.GetDecompose(327518);
		/// <summary>
		/// DRIPP's Init is the third use of 1147394, after CREP and before
		/// Constat_apres_travaux_CREP.
		/// </summary>
		static internal string DRIPP_Init = StringManip.GetDecompose(1147394);

		// ApresTravauxCREP
		static internal string Constat_apres_travaux_CREP_Lng = StringManip.GetDecompose(1148252);
		static internal string Constat_apres_travaux_CREP_Crt = StringManip.GetDecompose(1148314);
		static internal string Constat_apres_travaux_CREP_Init = StringManip.GetDecompose(1147394);

		//CREPTVX
		static internal string Exposition_au_plomb_CREPTVX_Lng = StringManip.GetDecompose(1148338);
		static internal string Exposition_au_plomb_CREPTVX_Crt = StringManip.GetDecompose(1148380);
		/// <summary>
		/// CREPTVX does not share its Init argument with the other CREP-named groups, which all use
		/// 1147394.
		/// </summary>
		static internal string Exposition_au_plomb_CREPTVX_Init = StringManip.GetDecompose(1148392);

		//DIAG_PERF_NUM
		static internal string Diag_Performance_Numerique_Lng = StringManip.GetDecompose(1148404);
		static internal string Diag_Performance_Numerique_Crt = StringManip.GetDecompose(1148462);
		static internal string Diag_Performance_Numerique_Init = StringManip.GetDecompose(1148508);

		//INFILTROMETRIE
		static internal string Infiltrometrie_Lng = StringManip.GetDecompose(1148518);
		static internal string Infiltrometrie_Crt = StringManip.GetDecompose(1148518);
		static internal string Infiltrometrie_Init = StringManip.GetDecompose(1148550);

		// GESTION DU DECHETS
		static internal string Gestion_Dechets_Lng = StringManip.GetDecompose(1148654);
		static internal string Gestion_Dechets_Crt = StringManip.GetDecompose(1148708);
		/// <summary>
		/// The waste-management triple uses three different arguments.
		/// </summary>
		static internal string Gestion_Dechets_Init = StringManip.GetDecompose(707386);


		// TANTIEMES DE COPROPRIETE
		static internal string Tantiemes_de_copro_Lng = StringManip.GetDecompose(695212);
		static internal string Tantiemes_de_copro_Crt = StringManip.GetDecompose(1148756);
		/// <summary>
		/// The Tantiemes triple uses three different arguments, none repeated elsewhere in the
		/// class.
		/// </summary>
		static internal string Tantiemes_de_copro_Init = StringManip.GetDecompose(1148802);


		// CONTROLE CLIMATISATION
		static internal string Ctrl_Climatisation_Lng = StringManip.GetDecompose(1148812);
		static internal string Ctrl_Climatisation_Crt = StringManip.GetDecompose(1148812);
		static internal string Ctrl_Climatisation_Init = StringManip.GetDecompose(26198);


		// CONTROLE GAZ
		static internal string Ctrl_Period_Gaz_Lng = StringManip.GetDecompose(1148860);
		static internal string Ctrl_Period_Gaz_Crt = StringManip.GetDecompose(1148910);
		/// <summary>
		/// Both periodic-control groups, gas and the electrical one below, use three different
		/// arguments each.
		/// </summary>
		static internal string Ctrl_Period_Gaz_Init = StringManip.GetDecompose(1148954);


		// RISQUES PROFESIONNELS
		static internal string Risques_Professionnels_Lng = StringManip.GetDecompose(1148964);
		static internal string Risques_Professionnels_Crt = StringManip.GetDecompose(1149048);
		static internal string Risques_Professionnels_Init = StringManip.GetDecompose(1149096);

		// CONTROLE ELECTRIQUE
		static internal string Ctrl_Period_Elec_Lng = StringManip.GetDecompose(1149104);
		static internal string Ctrl_Period_Elec_Crt = StringManip.GetDecompose(1149168);
		static internal string Ctrl_Period_Elec_Init = StringManip.GetDecompose(1149216);


		// BATEVAL
		static internal string Bateval_Lng = StringManip.GetDecompose(1149226);
		static internal string Bateval_Crt = StringManip.GetDecompose(1149226);
		/// <summary>
		/// Bateval's Lng and Crt share 1149226, following the same pattern as Carrez.
		/// </summary>
		static internal string Bateval_Init = StringManip.GetDecompose(140308);


		// CONTROLE LEVAGE
		static internal string Ctrl_Period_Levage_Lng = StringManip.GetDecompose(1149264);
		static internal string Ctrl_Period_Levage_Crt = StringManip.GetDecompose(1149320);
		static internal string Ctrl_Period_Levage_Init = StringManip.GetDecompose(1149364);


		// HANDICAPE
		static internal string Handicape_Lng = StringManip.GetDecompose(1149374);
		/// <summary>
		/// This Handicape triple is separate from Diag_Handicape above; see that group for why
		/// callers must pick by name.
		/// </summary>
		static internal string Handicape_Crt = StringManip.GetDecompose(1149408);
		static internal string Handicape_Init = StringManip.GetDecompose(1149454);

		// LOGEMENT DECENT
		static internal string Logement_Decent_Lng = StringManip.GetDecompose(1149466);
		static internal string Logement_Decent_Crt = StringManip.GetDecompose(735688);
		static internal string Logement_Decent_Init = StringManip.GetDecompose(1149512);

		// HOTEL
		static internal string Hotel_Lng = StringManip.GetDecompose(1149520);
		static internal string Hotel_Crt = StringManip.GetDecompose(1149562);
		static internal string Hotel_Init = StringManip.GetDecompose(1149612);

		// RESIDENCE DE TOURISME
		static internal string Residence_de_tourisme_Lng = StringManip.GetDecompose(1149620);
		static internal string Residence_de_tourisme_Crt = StringManip.GetDecompose(1149672);
		static internal string Residence_de_tourisme_Init = StringManip.GetDecompose(1149724);

		// CAMPING
		static internal string Camping_Lng = StringManip.GetDecompose(1149734);
		static internal string Camping_Crt = StringManip.GetDecompose(1149734);
		/// <summary>
		/// Camping's Lng and Crt share 1149734. The tourism-related groups around it otherwise use
		/// a different argument for each field.
		/// </summary>
		static internal string Camping_Init = StringManip.GetDecompose(1149764);

		// RESIDENCE DE LOISIR
		static internal string Residence_de_loisir_Lng = StringManip.GetDecompose(1149772);
		static internal string Residence_de_loisir_Crt = StringManip.GetDecompose(1149820);
		static internal string Residence_de_loisir_Init = StringManip.GetDecompose(1149874);

		// VILLAGE DE VACANCES
		static internal string Village_de_vacances_Lng = StringManip.GetDecompose(1149884);
		static internal string Village_de_vacances_Crt = StringManip.GetDecompose(1149940);
		static internal string Village_de_vacances_Init = StringManip.GetDecompose(1149994);

		// RESIDENCE MEUBLEE
		static internal string Residence_meublee_Lng = StringManip.GetDecompose(1150004);
		static internal string Residence_meublee_Crt = StringManip.GetDecompose(1150054);
		static internal string Residence_meublee_Init = StringManip.GetDecompose(1150104);

		// VILLAGE EN RESIDENCE DE TOURISME
		static internal string Village_en_residence_de_tourisme_Lng = StringManip.GetDecompose(1150112);
		static internal string Village_en_residence_de_tourisme_Crt = StringManip.GetDecompose(1150192);
		/// <summary>
		/// The village-in-tourist-residence triple uses three different arguments, none repeated
		/// elsewhere.
		/// </summary>
		static internal string Village_en_residence_de_tourisme_Init = StringManip.GetDecompose(1150272);

		// RT 2012 Avant Travaux
		static internal string RT2012_av_Travaux_Lng = StringManip.GetDecompose(1150284);
		static internal string RT2012_av_Travaux_Crt = StringManip.GetDecompose(1150352);
		static internal string RT2012_av_Travaux_Init = StringManip.GetDecompose(1150384);

		// RT 2012 Apres Travaux
		static internal string RT2012_ap_Travaux_Lng = StringManip.GetDecompose(1150392);
		static internal string RT2012_ap_Travaux_Crt = StringManip.GetDecompose(1150460);
		/// <summary>
		/// The before-works and after-works RT2012 groups both pass 1150384 for Init, so the two
		/// groups differ only in their Lng and Crt arguments.
		/// </summary>
		static internal string RT2012_ap_Travaux_Init = StringManip.GetDecompose(1150384);

		// Modulo Interne
		static internal string MdlInterne_Lng = StringManip.GetDecompose(1150492);
		static internal string MdlInterne_Crt = StringManip.GetDecompose(1150558);
		/// <summary>
		/// The internal-module triple follows the same three-field layout as the groups above.
		/// </summary>
		static internal string MdlInterne_Init = StringManip.GetDecompose(1150590);

		// HomeInspection
		static internal string HomeInspection_Lng = StringManip.GetDecompose(1150598);
		static internal string HomeInspection_Crt = StringManip.GetDecompose(1150662);
		static internal string HomeInspection_Init = StringManip.GetDecompose(1150702);

		// HomeInspection 4PointsDeBase
		static internal string HomeInspection_4PT_Lng = StringManip.GetDecompose(1150716);
		static internal string HomeInspection_4PT_Crt = StringManip.GetDecompose(1150806);
		/// <summary>
		/// This variant has its own Init argument, 717122, which differs from the base
		/// HomeInspection group's 1150702, so each variant group has its own Init field.
		/// </summary>
		static internal string HomeInspection_4PT_Init = StringManip.GetDecompose(717122);

		// HomeInspection Wind
		static internal string HomeInspection_Wind_Lng = StringManip.GetDecompose(1150838);
		static internal string HomeInspection_Wind_Crt = StringManip.GetDecompose(1150890);
		static internal string HomeInspection_Wind_Init = StringManip.GetDecompose(1150932);

		// HomeInspection Mold
		static internal string HomeInspection_Mold_Lng = StringManip.GetDecompose(772676);
		static internal string HomeInspection_Mold_Crt = StringManip.GetDecompose(772676);
		/// <summary>
		/// This is the last field declared, so its GetDecompose call is the final one made during
		/// type initialization. To keep the layout intact, a new module adds its Lng, Crt and Init
		/// fields together.
		/// </summary>
		static internal string HomeInspection_Mold_Init = StringManip.GetDecompose(1150946);



		#endregion

	}
}
