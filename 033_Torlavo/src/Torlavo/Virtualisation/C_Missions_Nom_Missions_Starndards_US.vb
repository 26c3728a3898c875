' Holds the US-English text for every inspection mission type, as one group of three Shared string
' fields per mission: a long label, a short label and an abbreviation, usually named with the
' suffixes _Lng, _Crt and _Init. The class has no methods, so the text is reached only through the
' fields themselves, and the field name, not the string, is what identifies a mission. The fields
' are neither ReadOnly nor Const, so any code in the same assembly can reassign one at runtime,
' and every later reader in the process then sees the new text. Many abbreviations repeat across
' groups, so an _Init value alone cannot be mapped back to one mission.
Namespace Torlavo.Virtualisation
    ''' <summary>
    ''' Every member is Shared, so an instance made through the implicit constructor carries no
    ''' state of its own, and Friend limits access to this assembly.
    ''' </summary>
    Friend Class C_Missions_Nom_Missions_Starndards_US
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_DTA_Lng As String = "Asbestos DTA"
        ''' <summary>
        ''' The Shared initializers run before the class is first used, so a reader never sees these
        ''' fields unset unless other code later assigns Nothing. In this group, as in most of the
        ''' class, the short label holds exactly the same text as the long one.
        ''' </summary>
        Friend Shared Amiante_DTA_Crt As String = "Asbestos DTA"
        ''' <summary>
        ''' All nine Amiante groups from here through ApTvx use this same abbreviation.
        ''' Assainissement, Piscine, Infiltrometrie and Gestion_Dechets use it too, so looking up a
        ''' mission by the value "DTA" matches thirteen groups.
        ''' </summary>
        Friend Shared Amiante_DTA_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_Vente_Lng As String = "Asbestos Sale"
        Friend Shared Amiante_Vente_Crt As String = "Asbestos Sale"
        ''' <summary>
        ''' The abbreviation matches the DTA group above, while the labels differ, so only the
        ''' labels tell these two missions apart on screen.
        ''' </summary>
        Friend Shared Amiante_Vente_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_Strategie_Lng As String = "Asbestos Screening"
        ''' <summary>
        ''' Both labels are set to the same text, so changing the screening wording means editing
        ''' this field and the long-form field above it.
        ''' </summary>
        Friend Shared Amiante_Strategie_Crt As String = "Asbestos Screening"
        Friend Shared Amiante_Strategie_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_Travaux_Lng As String = "Asbestos Reno - 1949"
        ''' <summary>
        ''' The year is part of the literal text and not a separate value. It also appears in the
        ''' Demol and DRIPP labels, so changing it means editing all six of those strings.
        ''' </summary>
        Friend Shared Amiante_Travaux_Crt As String = "Asbestos Reno - 1949"
        Friend Shared Amiante_Travaux_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_Demol_Lng As String = "Asbestos Demo - 1949"
        Friend Shared Amiante_Demol_Crt As String = "Asbestos Demo - 1949"
        ''' <summary>
        ''' This group shares the year suffix with the Travaux group but uses its own label text.
        ''' </summary>
        Friend Shared Amiante_Demol_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_DAPP_Lng As String = "Asbestos DAPP"
        Friend Shared Amiante_DAPP_Crt As String = "Asbestos DAPP"
        Friend Shared Amiante_DAPP_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_CtrlP_Lng As String = "Periodic Asbestos"
        Friend Shared Amiante_CtrlP_Crt As String = "Periodic Asbestos"
        ''' <summary>
        ''' The label omits any year, unlike the Travaux and Demol groups.
        ''' </summary>
        Friend Shared Amiante_CtrlP_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_M_Emp_Lng As String = "Asbestos Displacement List"
        Friend Shared Amiante_M_Emp_Crt As String = "Asbestos Displacement List"
        Friend Shared Amiante_M_Emp_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_ApTvx_Lng As String = "Asbestos After Blowing Removal"
        Friend Shared Amiante_ApTvx_Crt As String = "Asbestos After Blowing Removal"
        ''' <summary>
        ''' The labels run longer than most in the Amiante set, which matters wherever the short
        ''' label is placed in a fixed-width space, since it is no shorter than the long one.
        ''' </summary>
        Friend Shared Amiante_ApTvx_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Amiante_HAP_Lng As String = "Asbestos Air Handling Unit"
        Friend Shared Amiante_HAP_Crt As String = "Asbestos Air Handling Unit"
        ''' <summary>
        ''' HAP is the only Amiante group whose abbreviation is not "DTA".
        ''' </summary>
        Friend Shared Amiante_HAP_Init As String = "AHU"


        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diag_termites_Lng As String = "Termites Diag."
        Friend Shared Diag_termites_Crt As String = "Termites Diag."
        ''' <summary>
        ''' "TR" is shared by seven groups: the termites, parasites, D_Technique_SRU, Incendie,
        ''' Diag_Handicape, Diag_Performance_Numerique and Handicape groups.
        ''' </summary>
        Friend Shared Diag_termites_Init As String = "TR"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diag_parasites_Lng As String = "Wood Destroying Insects"
        Friend Shared Diag_parasites_Crt As String = "Wood Destroying Insects"
        Friend Shared Diag_parasites_Init As String = "TR"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Metrage_Carrez_Lng As String = "Square footage"
        ''' <summary>
        ''' Metrage_Carrez and Mesurage_Boutin hold identical text in all three fields, so nothing
        ''' shown to a user distinguishes the two missions.
        ''' </summary>
        Friend Shared Metrage_Carrez_Crt As String = "Square footage"
        Friend Shared Metrage_Carrez_Init As String = "SQ_FT"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Mesurage_Boutin_Lng As String = "Square footage"
        Friend Shared Mesurage_Boutin_Crt As String = "Square footage"
        Friend Shared Mesurage_Boutin_Init As String = "SQ_FT"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = "Lead Inspection"
        Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = "Lead Inspection"
        ''' <summary>
        ''' "Paint" is also the abbreviation of Constat_apres_travaux_CREP, while
        ''' Exposition_au_plomb_CREP uses "DRIPP".
        ''' </summary>
        Friend Shared Exposition_au_plomb_CREPTVX_Init As String = "Paint"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared DRIPP_Lng As String = "CMC - 1949"
        ''' <summary>
        ''' The long and short labels hold different text here, so a string taken from one form will
        ''' not compare equal to the other.
        ''' </summary>
        Friend Shared DRIPP_Crt As String = "LIC - 1949"
        Friend Shared DRIPP_Init As String = "DRIPP"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Exposition_au_plomb_CREP_Lng As String = "Lead Risk"
        Friend Shared Exposition_au_plomb_CREP_Crt As String = "Lead Risk"
        ''' <summary>
        ''' This abbreviation is the same literal as DRIPP_Init, so the two groups share one code.
        ''' </summary>
        Friend Shared Exposition_au_plomb_CREP_Init As String = "DRIPP"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Constat_apres_travaux_CREP_Lng As String = "Lead Clearance"
        Friend Shared Constat_apres_travaux_CREP_Crt As String = "Lead Clearance"
        Friend Shared Constat_apres_travaux_CREP_Init As String = "Paint"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Assainissement_Lng As String = "Sewer Inspection"
        Friend Shared Assainissement_Crt As String = "Sewer Inspection"
        Friend Shared Assainissement_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Piscine_Lng As String = "Pool Inspection"
        Friend Shared Piscine_Crt As String = "Pool Inspection"
        ''' <summary>
        ''' The value matches the Amiante groups' abbreviation, although the labels are not
        ''' asbestos-related.
        ''' </summary>
        Friend Shared Piscine_Init As String = "DTA"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Gaz_Lng As String = "Gas Inspection"
        ''' <summary>
        ''' The short-form slot of this group is named GazCriteria, not Gaz_Crt, so references to
        ''' the gas short label must use this name. It holds the same text as Gaz_Init, and that
        ''' text differs from the long label.
        ''' </summary>
        Friend Shared GazCriteria As String = "Gaz"
        Friend Shared Gaz_Init As String = "Gaz"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Electricite_Lng As String = "Electrical Inspection"
        ''' <summary>
        ''' The short label and the abbreviation use different wording from the long label, so the
        ''' three forms do not match as strings.
        ''' </summary>
        Friend Shared Electricite_Crt As String = "Mission Electricite"
        Friend Shared Electricite_Init As String = "Electricite"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared D_Technique_SRU_Lng As String = "Environmental Audit"
        ''' <summary>
        ''' As in the Electricite group, the short label does not share the long label's wording.
        ''' </summary>
        Friend Shared D_Technique_SRU_Crt As String = "Audit Environnemental"
        Friend Shared D_Technique_SRU_Init As String = "TR"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = "Energy Audit"
        Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = "Energy Audit"
        ''' <summary>
        ''' The two energy-audit groups hold identical text in all three fields. "DPE" is also the
        ''' abbreviation of Diag_plomb_dans_l_eau, so three groups share it.
        ''' </summary>
        Friend Shared Diagnostic_de_Performance_Energetique_Init As String = "DPE"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Lng As String = "Energy Audit"
        Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Crt As String = "Energy Audit"
        Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Init As String = "DPE"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Pret_a_taux_zero_Lng As String = "NO INTEREST LOAN An ""no interest"" financing assistance program designed to encourage French homeowners to invest in eco-friendly, energy-efficient solutions. It provides complementary financing to enhance the profitability of energy-saving renovations, benefiting the environment."
        ''' <summary>
        ''' Each doubled quote inside the long literal above yields one quote character, so the
        ''' runtime text contains the words no interest between quotation marks. Only the long field
        ''' carries the descriptive paragraph, while the short label and the abbreviation are both
        ''' just the title.
        ''' </summary>
        Friend Shared Pret_a_taux_zero_Crt As String = "NO INTEREST LOAN"
        Friend Shared Pret_a_taux_zero_Init As String = "NO INTEREST LOAN"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = "ERNMT Listing properties in a seismic zone with parcels not in a risk prevention plan (PPR) or in a Technical Risk Area (ZRT)"
        ''' <summary>
        ''' Both labels hold the same full sentence, so the short form is no shorter than the long
        ''' one here.
        ''' </summary>
        Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = "ERNMT Listing properties in a seismic zone with parcels not in a risk prevention plan (PPR) or in a Technical Risk Area (ZRT)"
        Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = "ERNMT"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared CertifHabilitabilite_Lng As String = "Livability Certification The described housing complies with article 1. of the decree n°2002-120 fixing the minimum norms of a reasonable accommodation."
        ''' <summary>
        ''' The short label has two spaces between "complies" and "with" where the long label has
        ''' one, so an ordinal comparison of the two returns False despite the matching wording. The
        ''' "n°" character needs the source encoding to keep non-ASCII text intact.
        ''' </summary>
        Friend Shared CertifHabilitabilite_Crt As String = "Livability Certification The described housing complies  with article 1. of the decree n°2002-120 fixing the minimum norms of a reasonable accommodation."
        Friend Shared CertifHabilitabilite_Init As String = "HAB"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Etat_des_lieux_Lng As String = "Lease Inventory"
        Friend Shared Etat_des_lieux_Crt As String = "Lease Inventory"
        Friend Shared Etat_des_lieux_Init As String = "EDL"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diag_plomb_dans_l_eau_Lng As String = "Lead in the Water Diag."
        Friend Shared Diag_plomb_dans_l_eau_Crt As String = "Lead in the Water Diag."
        ''' <summary>
        ''' The abbreviation repeats the energy-audit value "DPE".
        ''' </summary>
        Friend Shared Diag_plomb_dans_l_eau_Init As String = "DPE"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Ascenseur_Lng As String = "Lift"
        ''' <summary>
        ''' The long label is the shorter string here, so the _Lng suffix does not guarantee greater
        ''' length.
        ''' </summary>
        Friend Shared Ascenseur_Crt As String = "Check of Lift"
        Friend Shared Ascenseur_Init As String = "Lift"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Radon_Lng As String = "Radon"
        Friend Shared Radon_Crt As String = "Radon"
        ''' <summary>
        ''' All three fields hold the same single word.
        ''' </summary>
        Friend Shared Radon_Init As String = "Radon"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Incendie_Lng As String = "Fire Walls Check (Diag. Incendie)"
        Friend Shared Incendie_Crt As String = "Fire Walls Check (Diag. Incendie)"
        Friend Shared Incendie_Init As String = "TR"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diag_Handicape_Lng As String = "Diag_Handicapé"
        ''' <summary>
        ''' The accented character in this literal depends on the file encoding being preserved.
        ''' This group's text differs from the later Handicape group, which drops the accent,
        ''' although both use "TR".
        ''' </summary>
        Friend Shared Diag_Handicape_Crt As String = "Diag_Handicapé"
        Friend Shared Diag_Handicape_Init As String = "TR"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Diag_Performance_Numerique_Lng As String = "Diag. Performance Numerique"
        Friend Shared Diag_Performance_Numerique_Crt As String = "Diag. Performance Numerique"
        Friend Shared Diag_Performance_Numerique_Init As String = "TR"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Infiltrometrie_Lng As String = "Blower Door Test - Infiltrometry"
        Friend Shared Infiltrometrie_Crt As String = "Blower Door Test - Infiltrometry"
        ''' <summary>
        ''' The abbreviation is again "DTA", even though the label describes an airtightness test.
        ''' </summary>
        Friend Shared Infiltrometrie_Init As String = "DTA"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Gestion_Dechets_Lng As String = "Bauwaste Report"
        Friend Shared Gestion_Dechets_Crt As String = "Bauwaste Report"
        Friend Shared Gestion_Dechets_Init As String = "DTA"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Tantiemes_de_copro_Lng As String = "Condo Quota Calculation"
        Friend Shared Tantiemes_de_copro_Crt As String = "Condo Quota Calculation"
        ''' <summary>
        ''' "TNTM" appears in no other group, so it is one of the abbreviations that does identify a
        ''' single mission.
        ''' </summary>
        Friend Shared Tantiemes_de_copro_Init As String = "TNTM"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Ctrl_Climatisation_Lng As String = "Check of Air Conditioning System"
        Friend Shared Ctrl_Climatisation_Crt As String = "Check of Air Conditioning System"
        Friend Shared Ctrl_Climatisation_Init As String = "Air Cond."
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Ctrl_Period_Gaz_Lng As String = "Check of the Gas System"
        Friend Shared Ctrl_Period_Gaz_Crt As String = "Check of the Gas System"
        ''' <summary>
        ''' "CPG" is shared with Risques_Professionnels_Init below, so the abbreviation alone cannot
        ''' separate gas checks from operating-risk reports.
        ''' </summary>
        Friend Shared Ctrl_Period_Gaz_Init As String = "CPG"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Risques_Professionnels_Lng As String = "Operating Risk Report"
        Friend Shared Risques_Professionnels_Crt As String = "Operating Risk Report"
        Friend Shared Risques_Professionnels_Init As String = "CPG"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Ctrl_Period_Elec_Lng As String = "Electricity Check"
        Friend Shared Ctrl_Period_Elec_Crt As String = "Electricity Check"
        ''' <summary>
        ''' The trailing period is part of the abbreviation's literal text.
        ''' </summary>
        Friend Shared Ctrl_Period_Elec_Init As String = "ELEC."
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Bateval_Lng As String = "Bateval (1995 Design) Bateval relative to Thermal Regulation 95. Bateval is an easy tool to compare buildings (school, housing, offices) to manage the energy consumption. It is also used in order to establish the Energy Performance Certificate of the building according to Public Regulations (for public buildings more than 1000 m²)."
        ''' <summary>
        ''' The long label above holds a multi-sentence description, including the non-ASCII "m²",
        ''' while the short label and the abbreviation hold only the name.
        ''' </summary>
        Friend Shared Bateval_Crt As String = "Bateval"
        Friend Shared Bateval_Init As String = "Bateval"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Ctrl_Period_Levage_Lng As String = "Elevators Check  Control established in public buildings"
        ''' <summary>
        ''' The long label above contains a double space between "Check" and "Control" as part of
        ''' its literal text.
        ''' </summary>
        Friend Shared Ctrl_Period_Levage_Crt As String = "Elevators Check"
        Friend Shared Ctrl_Period_Levage_Init As String = "CPEP"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Hotel_Lng As String = "Hotel"
        Friend Shared Hotel_Crt As String = "Hotel Audit"
        ''' <summary>
        ''' All three fields differ in this group, and the abbreviation is the plural form.
        ''' </summary>
        Friend Shared Hotel_Init As String = "Hotels"
        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Handicape_Lng As String = "Diag_Handicap"
        Friend Shared Handicape_Crt As String = "Diag_Handicap"
        ''' <summary>
        ''' These fields are separate from the Diag_Handicape group, so editing one group's text
        ''' leaves the other unchanged.
        ''' </summary>
        Friend Shared Handicape_Init As String = "TR"


        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Logement_Decent_Lng As String = "Livability Stamp"
        Friend Shared Logement_Decent_Crt As String = "Livability Stamp"
        ''' <summary>
        ''' The abbreviation is upper-case, unlike the mixed-case codes of the lodging groups that
        ''' follow.
        ''' </summary>
        Friend Shared Logement_Decent_Init As String = "DECENT"


        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Residence_de_tourisme_Lng As String = "Tourist Residence"
        Friend Shared Residence_de_tourisme_Crt As String = "Tourist Residence"
        Friend Shared Residence_de_tourisme_Init As String = "Tourist"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Camping_Lng As String = "Camping"
        Friend Shared Camping_Crt As String = "Camping"
        ''' <summary>
        ''' All three fields hold the same word.
        ''' </summary>
        Friend Shared Camping_Init As String = "Camping"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Residence_de_loisir_Lng As String = "Rural Residence"
        Friend Shared Residence_de_loisir_Crt As String = "Rural Residence"
        Friend Shared Residence_de_loisir_Init As String = "Rural"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Village_de_vacances_Lng As String = "Vacation Village"
        Friend Shared Village_de_vacances_Crt As String = "Vacation Village"
        ''' <summary>
        ''' The abbreviation "RuralRes" differs from Residence_de_loisir_Init ("Rural"), so the two
        ''' groups do not share a code.
        ''' </summary>
        Friend Shared Village_de_vacances_Init As String = "RuralRes"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Residence_meublee_Lng As String = "Mobile Home Park"
        Friend Shared Residence_meublee_Crt As String = "Mobile Home Park"
        ''' <summary>
        ''' Each lodging group from Hotel to here has its own abbreviation.
        ''' </summary>
        Friend Shared Residence_meublee_Init As String = "MobileHome"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared Village_en_residence_de_tourisme_Lng As String = "Tourist Village"
        Friend Shared Village_en_residence_de_tourisme_Crt As String = "Tourist Village"
        Friend Shared Village_en_residence_de_tourisme_Init As String = "TouristV"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared RT2012_av_Travaux_Lng As String = "Thermic audit before work: Consumption not hebounded, sufficient insulation in all congealed walls, sufficient insulation in ceiling, sufficient insulation in floor"
        ''' <summary>
        ''' The long label is a full sentence while the short label names only the standard and the
        ''' phase. The long texts of the before and after groups differ only in the words "before"
        ''' and "after".
        ''' </summary>
        Friend Shared RT2012_av_Travaux_Crt As String = "RT 2012 Before Work"
        Friend Shared RT2012_av_Travaux_Init As String = "RT 2012"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared RT2012_ap_Travaux_Lng As String = "Thermic audit after work: Consumption not hebounded, sufficient insulation in all congealed walls, sufficient insulation in ceiling, sufficient insulation in floor"
        Friend Shared RT2012_ap_Travaux_Crt As String = "RT 2012 After Work"
        ''' <summary>
        ''' Both RT2012 groups use the same abbreviation, so only the labels tell the before and
        ''' after missions apart.
        ''' </summary>
        Friend Shared RT2012_ap_Travaux_Init As String = "RT 2012"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared MdlInterne_Lng As String = "Internal Models"
        Friend Shared MdlInterne_Crt As String = "Internal Models"
        ''' <summary>
        ''' The abbreviation is a single word that appears in no other group.
        ''' </summary>
        Friend Shared MdlInterne_Init As String = "Models"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared HomeInspection_Lng As String = "Home Inspection"
        Friend Shared HomeInspection_Crt As String = "Home Inspection"
        ''' <summary>
        ''' Each HomeInspection group has its own abbreviation, and in all four the short and long
        ''' labels hold the same text.
        ''' </summary>
        Friend Shared HomeInspection_Init As String = "HomeInsp"


        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared HomeInspection_4PT_Lng As String = "4-Point Inspection"
        Friend Shared HomeInspection_4PT_Crt As String = "4-Point Inspection"
        ''' <summary>
        ''' The abbreviation contains a hyphen and a space, so it is display text and not a value
        ''' usable as an identifier or file-name token without escaping.
        ''' </summary>
        Friend Shared HomeInspection_4PT_Init As String = "4-Pt I"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared HomeInspection_Wind_Lng As String = "Wind-Mitigation Inspection"
        Friend Shared HomeInspection_Wind_Crt As String = "Wind-Mitigation Inspection"
        ''' <summary>
        ''' This abbreviation also contains a space.
        ''' </summary>
        Friend Shared HomeInspection_Wind_Init As String = "WindP Ins"

        ''' <summary>
        ''' US-English Language
        ''' </summary>
        Friend Shared HomeInspection_Mold_Lng As String = "Mold Inspection"
        Friend Shared HomeInspection_Mold_Crt As String = "Mold Inspection"
        ''' <summary>
        ''' This is the last group of the class, and its abbreviation follows the same spaced style
        ''' as the wind-mitigation group.
        ''' </summary>
        Friend Shared HomeInspection_Mold_Init As String = "MoldP Ins"

    End Class
End Namespace
