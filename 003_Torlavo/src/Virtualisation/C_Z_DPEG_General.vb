' Holds a flat record of text values with no logic of its own. Every member is an auto-implemented
' String property, so each one accepts any text, including values that look numeric or like on/off
' marks, in whatever form a caller writes them. The class is Friend, so only code in the same
' assembly can create or read it. Callers set and read the properties directly: no method imposes
' an order of calls, checks a value or links one property to another.
Namespace Virtualisation
    ''' <summary>
    ''' There is no constructor and no initialiser, so a new instance has every property set to
    ''' Nothing rather than an empty string. Readers that compare with "" or call string methods
    ''' must allow for Nothing first.
    ''' </summary>
    Friend Class C_Z_DPEG_General
        'DPEG
        Public Property Txt_DPEG_Detail_Partie_Batiment As String
        ''' <summary>
        ''' This property and the next are plain strings with no link between them, so both can hold
        ''' a value at once. Any either-or rule between them has to be applied by the caller.
        ''' </summary>
        Public Property Chk_DPEG_Lot_Partiel As String
        Public Property Chk_DPEG_Batiment_entier As String
        ''' <summary>
        ''' Surfaces are stored as text, so a value such as "120,5" stays exactly as written.
        ''' Converting it to a number, including the choice of decimal separator, is left to whoever
        ''' reads it.
        ''' </summary>
        Public Property Txt_DPEG_Surface_Plancher As String
        Public Property Txt_DPEG_Surface_Climatisee As String
        Public Property Txt_DPEG_Date_Validite As String
        Public Property Txt_DPEG_Type_Batiment As String
        Public Property Txt_DPEG_Nature_DPE As String
        Public Property Txt_DPEG_Type_DPE As String
        ''' <summary>
        ''' The Chk and Txt prefixes do not change the type: every property here is a String. One
        ''' example is Chk_DPEG_Conso_Neuf_Methode_Autre_Details, which is declared further down
        ''' among the Txt properties.
        ''' </summary>
        Public Property Chk_DPEG_Conso_Neuf_Methode_Autre As String
        Public Property Chk_DPEG_Conso_Neuf_Methode_RTG As String
        ''' <summary>
        ''' The Conso_Neuf values form a grid of GES, EP and EF for six rows: TOTAL, ProdElec,
        ''' Autres_Usages, Eclairage, ECS and Clim, which gives 18 properties. TOTAL is stored, not
        ''' computed from the other rows, so nothing keeps it equal to their sum.
        ''' </summary>
        Public Property Txt_DPEG_Conso_Neuf_GES_TOTAL As String
        Public Property Txt_DPEG_Conso_Neuf_EP_TOTAL As String
        Public Property Txt_DPEG_Conso_Neuf_EF_TOTAL As String
        Public Property Txt_DPEG_Conso_Neuf_GES_ProdElec As String
        Public Property Txt_DPEG_Conso_Neuf_EP_ProdElec As String
        Public Property Txt_DPEG_Conso_Neuf_EF_ProdElec As String
        Public Property Txt_DPEG_Conso_Neuf_GES_Autres_Usages As String
        Public Property Txt_DPEG_Conso_Neuf_EP_Autres_Usages As String
        Public Property Chk_DPEG_Conso_Neuf_Methode_Autre_Details As String
        Public Property Txt_DPEG_Conso_Neuf_EF_Autres_Usages As String
        Public Property Txt_DPEG_Conso_Neuf_GES_Eclairage As String
        Public Property Txt_DPEG_Conso_Neuf_EP_Eclairage As String
        Public Property Txt_DPEG_Conso_Neuf_EF_Eclairage As String
        Public Property Txt_DPEG_Conso_Neuf_GES_ECS As String
        Public Property Txt_DPEG_Conso_Neuf_EP_ECS As String
        Public Property Txt_DPEG_Conso_Neuf_EF_ECS As String
        Public Property Txt_DPEG_Conso_Neuf_GES_Clim As String
        Public Property Txt_DPEG_Conso_Neuf_EP_Clim As String
        Public Property Txt_DPEG_Conso_Neuf_EF_Clim As String
        ''' <summary>
        ''' These six properties (fin, Factures_depart, Aucune, IndexCompteur, EDL and Factures) are
        ''' independent strings. The class does not limit how many of them carry a value.
        ''' </summary>
        Public Property Chk_DPEG_Conso_Existant_Methode_fin As String
        Public Property Chk_DPEG_Conso_Existant_Methode_Factures_depart As String
        Public Property Chk_DPEG_Conso_Existant_Methode_Aucune As String
        Public Property Chk_DPEG_Conso_Existant_Methode_IndexCompteur As String
        Public Property Chk_DPEG_Conso_Existant_Methode_EDL As String
        Public Property Chk_DPEG_Conso_Existant_Methode_Factures As String
        ''' <summary>
        ''' The Conso_Existant grid has GES, EP and EF for Total, ProdElec, ConsoCollectif and
        ''' ConsoPrivative, which gives 12 properties. This grid spells its row Total, while the
        ''' Conso_Neuf grid spells it TOTAL, so name-based lookups must use each spelling as
        ''' declared.
        ''' </summary>
        Public Property Txt_DPEG_Conso_Existant_GES_Total As String
        Public Property Txt_DPEG_Conso_Existant_EP_Total As String
        Public Property Txt_DPEG_Conso_Existant_EF_Total As String
        Public Property Txt_DPEG_Conso_Existant_GES_ProdElec As String
        Public Property Txt_DPEG_Conso_Existant_EP_ProdElec As String
        Public Property Txt_DPEG_Conso_Existant_EF_ProdElec As String
        Public Property Txt_DPEG_Conso_Existant_GES_ConsoCollectif As String
        Public Property Txt_DPEG_Conso_Existant_EP_ConsoCollectif As String
        Public Property Txt_DPEG_Conso_Existant_EF_ConsoCollectif As String
        Public Property Txt_DPEG_Conso_Existant_GES_ConsoPrivative As String
        Public Property Txt_DPEG_Conso_Existant_EP_ConsoPrivative As String
        Public Property Txt_DPEG_Conso_Existant_EF_ConsoPrivative As String
        ''' <summary>
        ''' The four Indice_Efficacite values are free text, with no range or format check.
        ''' </summary>
        Public Property Txt_DPEG_Indice_Efficacite_Confort_Thermique As String
        Public Property Txt_DPEG_Indice_Efficacite_Eclairage As String
        Public Property Txt_DPEG_Indice_Efficacite_ECS As String
        Public Property Txt_DPEG_Indice_Efficacite_Clim As String
        ''' <summary>
        ''' Baies, BaiesEtancheite, Toiture and Facade each have Eval_1 to Eval_4, which gives 16
        ''' properties declared out of order. For example, Facade_Eval_1 and Facade_Eval_2 come
        ''' last.
        ''' </summary>
        Public Property Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_4 As String
        Public Property Chk_DPEG_Enveloppe_Baies_Eval_4 As String
        Public Property Chk_DPEG_Enveloppe_Toiture_Eval_4 As String
        Public Property Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_3 As String
        Public Property Chk_DPEG_Enveloppe_Facade_Eval_4 As String
        Public Property Chk_DPEG_Enveloppe_Baies_Eval_3 As String
        Public Property Chk_DPEG_Enveloppe_Toiture_Eval_3 As String
        Public Property Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_2 As String
        Public Property Chk_DPEG_Enveloppe_Facade_Eval_3 As String
        Public Property Chk_DPEG_Enveloppe_Baies_Eval_2 As String
        Public Property Chk_DPEG_Enveloppe_Toiture_Eval_2 As String
        Public Property Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_1 As String
        Public Property Chk_DPEG_Enveloppe_Baies_Eval_1 As String
        Public Property Chk_DPEG_Enveloppe_Toiture_Eval_1 As String
        Public Property Chk_DPEG_Enveloppe_Facade_Eval_1 As String
        Public Property Chk_DPEG_Enveloppe_Facade_Eval_2 As String
        ''' <summary>
        ''' Isolation, ProtectionSolaire and Composition are repeated for Baies, Toiture and Facade,
        ''' which gives nine properties. The Facade one is named ProtectionsSolaire, so anything
        ''' matching these by name must follow each spelling.
        ''' </summary>
        Public Property Txt_DPEG_Enveloppe_Baies_Isolation As String
        Public Property Txt_DPEG_Enveloppe_Toiture_Isolation As String
        Public Property Txt_DPEG_Enveloppe_Facade_Isolation As String
        Public Property Txt_DPEG_Enveloppe_Baies_ProtectionSolaire As String
        Public Property Txt_DPEG_Enveloppe_Toiture_ProtectionSolaire As String
        Public Property Txt_DPEG_Enveloppe_Facade_ProtectionsSolaire As String
        Public Property Txt_DPEG_Enveloppe_Baies_Composition As String
        Public Property Txt_DPEG_Enveloppe_Toiture_Composition As String
        Public Property Txt_DPEG_Enveloppe_Facade_Composition As String
        Public Property Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers2 As String
        Public Property Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers1 As String
        Public Property Txt_DPEG_Enveloppe_Confort_Ventilation_sous_vent As String
        Public Property Txt_DPEG_Enveloppe_Confort_Ventilation_vent_dominant As String
        ''' <summary>
        ''' Brasseur jour and Brasseur nuit each have Oui, Moyen and Non properties, but the case
        ''' differs between them: jour uses Eval_Moyen and nuit uses Eval_moyen. The vent_Eval_4, 3
        ''' and 2 properties sit among them, while vent_Eval_1 is declared much later.
        ''' </summary>
        Public Property Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Oui As String
        Public Property Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Oui As String
        Public Property Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_4 As String
        Public Property Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_moyen As String
        Public Property Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Moyen As String
        Public Property Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_3 As String
        Public Property Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_2 As String
        Public Property Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Non As String
        Public Property Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Non As String
        ''' <summary>
        ''' The values for rooms by night and by day are independent text fields with no count or
        ''' format rule.
        ''' </summary>
        Public Property Txt_DPEG_Equipement_Clim_Pieces_nuit As String
        Public Property Txt_DPEG_Equipement_Clim_Pieces_jours As String
        ''' <summary>
        ''' Five numbered slots, clim1 to clim5, each get prochaine_inspection, rendement and
        ''' puissance_froid text values, and each also gets autre, inverter, multisplit, split and
        ''' monobloc properties further down. The count of five is fixed by the declarations, so a
        ''' sixth unit needs a new set of properties.
        ''' </summary>
        Public Property Txt_DPEG_Equipement_Clim_prochaine_inspection_clim5 As String
        Public Property Txt_DPEG_Equipement_Clim_prochaine_inspection_clim4 As String
        Public Property Txt_DPEG_Equipement_Clim_prochaine_inspection_clim3 As String
        Public Property Txt_DPEG_Equipement_Clim_prochaine_inspection_clim2 As String
        Public Property Txt_DPEG_Equipement_Clim_prochaine_inspection_clim1 As String
        Public Property Txt_DPEG_Equipement_Clim_rendement_clim5 As String
        Public Property Txt_DPEG_Equipement_Clim_rendement_clim4 As String
        Public Property Txt_DPEG_Equipement_Clim_rendement_clim3 As String
        Public Property Txt_DPEG_Equipement_Clim_rendement_clim2 As String
        Public Property Txt_DPEG_Equipement_Clim_rendement_clim1 As String
        Public Property Txt_DPEG_Equipement_Clim_puissance_froid_clim5 As String
        Public Property Txt_DPEG_Equipement_Clim_puissance_froid_clim4 As String
        Public Property Txt_DPEG_Equipement_Clim_puissance_froid_clim3 As String
        Public Property Txt_DPEG_Equipement_Clim_puissance_froid_clim2 As String
        Public Property Txt_DPEG_Equipement_Clim_puissance_froid_clim1 As String
        Public Property Chk_DPEG_Equipement_Clim_autre_clim5 As String
        Public Property Chk_DPEG_Equipement_Clim_inverter_clim5 As String
        Public Property Chk_DPEG_Equipement_Clim_multisplit_clim5 As String
        Public Property Chk_DPEG_Equipement_Clim_split_clim5 As String
        Public Property Chk_DPEG_Equipement_Clim_monobloc_clim5 As String
        Public Property Chk_DPEG_Equipement_Clim_autre_clim4 As String
        Public Property Chk_DPEG_Equipement_Clim_inverter_clim4 As String
        Public Property Chk_DPEG_Equipement_Clim_multisplit_clim4 As String
        Public Property Chk_DPEG_Equipement_Clim_split_clim4 As String
        Public Property Chk_DPEG_Equipement_Clim_monobloc_clim4 As String
        Public Property Chk_DPEG_Equipement_Clim_autre_clim3 As String
        Public Property Chk_DPEG_Equipement_Clim_inverter_clim3 As String
        Public Property Chk_DPEG_Equipement_Clim_multisplit_clim3 As String
        Public Property Chk_DPEG_Equipement_Clim_split_clim3 As String
        Public Property Chk_DPEG_Equipement_Clim_monobloc_clim3 As String
        Public Property Chk_DPEG_Equipement_Clim_autre_clim2 As String
        Public Property Chk_DPEG_Equipement_Clim_inverter_clim2 As String
        Public Property Chk_DPEG_Equipement_Clim_multisplit_clim2 As String
        Public Property Chk_DPEG_Equipement_Clim_split_clim2 As String
        Public Property Chk_DPEG_Equipement_Clim_monobloc_clim2 As String
        ''' <summary>
        ''' EER, SEER and standard carry no slot number, so a single choice here covers all five
        ''' clim slots.
        ''' </summary>
        Public Property Chk_DPEG_Equipement_Clim_rendement_EER As String
        Public Property Chk_DPEG_Equipement_Clim_rendement_SEER As String
        Public Property Chk_DPEG_Equipement_Clim_rendement_standard As String
        Public Property Chk_DPEG_Equipement_Clim_autre_clim1 As String
        Public Property Chk_DPEG_Equipement_Clim_inverter_clim1 As String
        Public Property Chk_DPEG_Equipement_Clim_multisplit_clim1 As String
        Public Property Chk_DPEG_Equipement_Clim_split_clim1 As String
        Public Property Chk_DPEG_Equipement_Clim_monobloc_clim1 As String
        ''' <summary>
        ''' A single autre_type text is shared by all slots, even though each slot has its own autre
        ''' property.
        ''' </summary>
        Public Property Txt_DPEG_Equipement_Clim_autre_type As String
        ''' <summary>
        ''' This is the first of the four vent evaluation properties. It is declared away from
        ''' Eval_2 to Eval_4, so declaration order is not a guide to grouping.
        ''' </summary>
        Public Property Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_1 As String
        ''' <summary>
        ''' The Defaut and calcule pairs for Rendement and Tx_couverture_solaire sit beside the text
        ''' values Txt_DPEG_Equipement_ECS_Solaire_Rendement and
        ''' Txt_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire. Nothing ties a filled text value
        ''' to either choice of the pair.
        ''' </summary>
        Public Property Chk_DPEG_Equipement_ECS_Solaire_Rendement_Defaut As String
        Public Property Chk_DPEG_Equipement_ECS_Solaire_Rendement_calcule As String
        Public Property Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_defaut As String
        Public Property Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_calcule As String
        ''' <summary>
        ''' Chk_DPEG_Equipement_Divers_Autres and Txt_DPEG_Equipement_Divers_Autres share their
        ''' suffix and differ only by prefix. Both must keep their prefixes, or the two declarations
        ''' would clash.
        ''' </summary>
        Public Property Chk_DPEG_Equipement_Divers_Autres As String
        Public Property Chk_DPEG_Equipement_Divers_piscine As String
        Public Property Chk_DPEG_Equipement_Divers_eclairage As String
        Public Property Chk_DPEG_Equipement_Divers_blanchisserie As String
        ''' <summary>
        ''' The ventilation names use Ventillation with a double l, VMC_Double with an underscore
        ''' and VMCSimple without one. Code that refers to them must use these exact forms.
        ''' </summary>
        Public Property Chk_DPEG_Equipement_Ventillation_VMC_Double As String
        Public Property Chk_DPEG_Equipement_Ventillation_VMCSimple As String
        ''' <summary>
        ''' Autoconsommation and reinjection are separate strings. The related production figures
        ''' (PUCrete, Stockage and Valeur) are stored as unparsed text below.
        ''' </summary>
        Public Property Chk_DPEG_Equipement_Production_autoconsommation As String
        Public Property Chk_DPEG_Equipement_Divers_restaurent As String
        Public Property Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_non As String
        Public Property Chk_DPEG_Equipement_Ventillation_naturelle As String
        Public Property Chk_DPEG_Equipement_Production_reinjection As String
        Public Property Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_oui As String
        Public Property Txt_DPEG_Equipement_ECS_Solaire_Rendement As String
        Public Property Txt_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire As String
        Public Property Txt_DPEG_Equipement_Production_PUCrete As String
        Public Property Txt_DPEG_Equipement_ECS_Solaire_Volume As String
        Public Property Txt_DPEG_Equipement_Divers_Autres As String
        Public Property Txt_DPEG_Equipement_Production_Stockage As String
        Public Property Txt_DPEG_Equipement_Production_Valeur As String
        Public Property Txt_DPEG_Equipement_ECS_Solaire_Surface As String
        ''' <summary>
        ''' The properties for rooms with and without clim are independent, so either, both or
        ''' neither can hold a value.
        ''' </summary>
        Public Property Chk_DPEG_Equipement_Brasseur_locaux_nonclim As String
        Public Property Chk_DPEG_Equipement_Brasseur_locaux_clim As String
        ''' <summary>
        ''' Occupation rate, set temperatures and hours are stored as entered text, with no unit or
        ''' range check.
        ''' </summary>
        Public Property Txt_DPEG_Usage_Taux_occupation As String
        Public Property Txt_DPEG_Usage_Temp_consigne_inoccupation As String
        Public Property Txt_DPEG_Usage_Horaire_occupation As String
        Public Property Txt_DPEG_Usage_Temp_consigne_occupation As String
        Public Property Txt_DPEG_Usage_Decomposition_usage As String
        ''' <summary>
        ''' Four unit choices (poste_travail, Eleves, Lits and nuitee) accompany the single
        ''' Txt_DPEG_Usage_Intensiteusage value. No rule here ensures that exactly one of them is
        ''' set.
        ''' </summary>
        Public Property Chk_DPEG_Usage_Intensiteusage_poste_travail As String
        Public Property Chk_DPEG_Usage_Intensiteusage_Eleves As String
        Public Property Chk_DPEG_Usage_Intensiteusage_Lits As String
        Public Property Chk_DPEG_Usage_Intensiteusage_nuitee As String
        Public Property Txt_DPEG_Usage_Ratio_energetique As String
        Public Property Txt_DPEG_Usage_Intensiteusage As String
        ''' <summary>
        ''' The two free-text properties at the end have no length limit beyond that of a String.
        ''' </summary>
        Public Property Txt_DPEG_Commentaires_Libre As String
        Public Property Txt_DPEG_Informations_Complementaires As String
    End Class
End Namespace
