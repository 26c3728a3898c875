' Holds the label text for photo and plan types of each inspection mission, and standard caption
' and service texts, in three language sets. French entries have no prefix, US English entries are
' prefixed ZZ_US_ and Spanish entries ZZ_ES_. Every value is a Shared field of a Friend class
' nested in the module, so there is one copy per application domain that any code in the assembly
' reads or reassigns directly, with no required call order. Entries that mean the same thing in
' different languages are paired only by their field-name suffix, because several values repeat
' across sets or within one set. The three module-level keyword functions return Nothing.
Imports Torlavo.Virtualisation
Namespace Torlavo.Virtualisation
Module Mdl_Traduction_Missions_Photos
    ''' <summary>
    ''' Returns Nothing rather than an empty string, so calling a String instance method on the
    ''' result raises a NullReferenceException, while VB's "=" comparison with "" and
    ''' String.IsNullOrEmpty both treat the result as empty.
    ''' </summary>
    Public Function Traduction_Presentation_keyWord() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing, with the same effects for callers as the presentation keyword function.
    ''' </summary>
    Public Function Traduction_Axonometrie_keyWord() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing as well; a caller has to handle a null String here just as for the other two
    ''' keyword functions.
    ''' </summary>
    Public Function Traduction_Plan_2D_keyWord() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Maps each mission type to the label shown for its photos and plans, with one field per type
    ''' and language. The fields are Shared and neither Const nor ReadOnly, so a reassignment made
    ''' anywhere in the assembly is seen by every later reader.
    ''' </summary>
    Friend Class C_TypesPhotoPlan
        ''' <summary>
        ''' The unprefixed fields form the French set: 44 entries, one more than each of the US and
        ''' Spanish sets. A matching foreign entry uses the same base name with the ZZ_US_ or ZZ_ES_
        ''' prefix.
        ''' </summary>
        Friend Shared Amiante As String = "Amiante"
        Friend Shared Amiante_Strategie As String = "Amiante Strategie"
        Friend Shared Termites As String = "Termites"
        Friend Shared Loi_Carrez As String = "Loi Carrez"
        Friend Shared Plomb As String = "Plomb"
        Friend Shared PbEau As String = "Plomb Eau"
        Friend Shared Assainissement As String = "Assainissement"
        Friend Shared Piscine As String = "Piscine"
        Friend Shared Gaz As String = "Gaz"
        Friend Shared Electricité As String = "Electricité"
        Friend Shared DTG As String = "DTG"
        ''' <summary>
        ''' Holds the same text as DPE_plus, so any lookup or comparison by value cannot tell these
        ''' two mission types apart in the French set.
        ''' </summary>
        Friend Shared DPE As String = "Diag Perf Energetique"
        Friend Shared PTZ As String = "Pret à Taux Zero"
        Friend Shared ERNMT As String = "Loi Bruit"
        Friend Shared CertifHabilitabilite As String = "Certificat d'Habilitabilite"
        Friend Shared Etat_des_lieux As String = "Etat des lieux"
        Friend Shared Ascenseur As String = "Ascenseur"
        Friend Shared Radon As String = "Radon"
        Friend Shared Incendie As String = "Incendie"
        ''' <summary>
        ''' Has no ZZ_US_ or ZZ_ES_ counterpart, so code that builds a field name by adding a
        ''' language prefix to this base name finds no entry for it.
        ''' </summary>
        Friend Shared IncendieDAFF As String = "Incendie DAFF"
        Friend Shared Handicape As String = "Handicap"
        Friend Shared DPN As String = "Diag Perf Numerique"
        Friend Shared Infiltrométrie As String = "Infiltrométrie"
        Friend Shared Amiante_ApTvx As String = "Amiante Apres Travaux"
        Friend Shared Déchets As String = "Pollutions Diverses"
        Friend Shared Plomb_ApTvx As String = "Plomb Apres Travaux"
        Friend Shared Amiante_Emp As String = "Amiante Empoussièrement"
        Friend Shared Tantieme As String = "Tantiemes"
        Friend Shared Climatisation As String = "Climatisation"
        Friend Shared Ctrl_Périod_Gaz As String = "Control Périodique Gaz"
        Friend Shared Risques_Pro As String = "Risques Pro"
        Friend Shared Ctrl_Périod_Elec As String = "Control Périodique Electricité"
        ''' <summary>
        ''' Its value is identical to DPE's. Only the field name separates the two types, while the
        ''' US set gives them distinct labels.
        ''' </summary>
        Friend Shared DPE_plus As String = "Diag Perf Energetique"
        Friend Shared Ctrl_Périod_Levage As String = "Control Périodique Levage"
        Friend Shared Hotel As String = "Hotel"
        Friend Shared Logement_Décent As String = "Logement Décent"
        Friend Shared RT2012 As String = "Thermiques RT 2012"
        Friend Shared MdlInterne As String = "Modele interne"
        Friend Shared HomeInspection As String = "Home Inspection"
        ''' <summary>
        ''' The US counterpart reads "4 Points" while this value and the Spanish one read "4 Point",
        ''' so matching labels across sets by exact text fails for this type.
        ''' </summary>
        Friend Shared HomeInspection4PT As String = "Home Inspection 4 Point"
        Friend Shared HomeInspectionWind As String = "Home Inspection Wind"
        Friend Shared DevSpe As String = "Developpement Specifique"
        Friend Shared Amiante_Hap As String = "Amiante Hap"
        Friend Shared Mold As String = "Mold"

        'US_TypesPhotoPlan
        Friend Shared ZZ_US_Amiante As String = "Asbestos"
        ''' <summary>
        ''' Starts the US set after ZZ_US_Amiante. It has 43 entries, one per French base name
        ''' except IncendieDAFF. Several values, such as Radon, Hotel and Mold, are the same text as
        ''' in the French set.
        ''' </summary>
        Friend Shared ZZ_US_Amiante_Strategie As String = "Abestos and Lead Based Paint"
        Friend Shared ZZ_US_Termites As String = "Termite"
        Friend Shared ZZ_US_Loi_Carrez As String = "Condo Declaration"
        Friend Shared ZZ_US_Plomb As String = "Lead Based Paint"
        Friend Shared ZZ_US_PbEau As String = "Lead in Drinking Water"
        Friend Shared ZZ_US_Assainissement As String = "Sewer"
        Friend Shared ZZ_US_Piscine As String = "Swimming Pool"
        Friend Shared ZZ_US_Gaz As String = "Automatic Gas Safety Shutoff Valve AGSSV"
        Friend Shared ZZ_US_Electricité As String = "Electrical"
        Friend Shared ZZ_US_DTG As String = "Recherché d'Amaintes des Utilisation Particulieres"
        Friend Shared ZZ_US_DPE As String = "Diag Perf Energetique"
        Friend Shared ZZ_US_PTZ As String = "Pret à Taux Zero"
        Friend Shared ZZ_US_ERNMT As String = "Electric Risk Noise and Mould Pollution"
        Friend Shared ZZ_US_CertifHabilitabilite As String = "Certificat d'Habilitabilite"
        Friend Shared ZZ_US_Etat_des_lieux As String = "Leased Buildings Inspection"
        Friend Shared ZZ_US_Ascenseur As String = "Ascenseur"
        Friend Shared ZZ_US_Radon As String = "Radon"
        Friend Shared ZZ_US_Incendie As String = "Fire Protection System"
        Friend Shared ZZ_US_Handicape As String = "Handicap"
        Friend Shared ZZ_US_DPN As String = "Diag Perf Numerique"
        Friend Shared ZZ_US_Infiltrométrie As String = "Infiltrometry"
        Friend Shared ZZ_US_Amiante_ApTvx As String = "Asbestos Post Renovation"
        Friend Shared ZZ_US_Déchets As String = "Hazardous Material"
        ''' <summary>
        ''' The value contains two consecutive spaces, so an exact string comparison must include
        ''' both spaces to match.
        ''' </summary>
        Friend Shared ZZ_US_Plomb_ApTvx As String = "Lead Based  Paint PPR"
        Friend Shared ZZ_US_Amiante_Emp As String = "Asbestos Air Monit"
        Friend Shared ZZ_US_Tantieme As String = "Tantieme"
        Friend Shared ZZ_US_Climatisation As String = "Climatisation"
        Friend Shared ZZ_US_Ctrl_Périod_Gaz As String = "Periodic Gas Inspection"
        Friend Shared ZZ_US_Risques_Pro As String = "Professional Risks"
        Friend Shared ZZ_US_Ctrl_Périod_Elec As String = "Periodic Electrical Inspection"
        ''' <summary>
        ''' Unlike the French and Spanish sets, the US set gives DPE and DPE_plus different texts,
        ''' so only here can the two types be told apart by value.
        ''' </summary>
        Friend Shared ZZ_US_DPE_plus As String = "Diag Perf Energetique Commercial"
        Friend Shared ZZ_US_Ctrl_Périod_Levage As String = "Periodic Lifting Inspection"
        Friend Shared ZZ_US_Hotel As String = "Hotel"
        Friend Shared ZZ_US_Logement_Décent As String = "Logement Décent"
        Friend Shared ZZ_US_RT2012 As String = "Thermiques RT 2012"
        Friend Shared ZZ_US_MdlInterne As String = "Modele interne"
        Friend Shared ZZ_US_HomeInspection As String = "Home Inspection"
        Friend Shared ZZ_US_HomeInspection4PT As String = "Home Inspection 4 Points"
        Friend Shared ZZ_US_HomeInspectionWind As String = "Home Inspection Wind"
        Friend Shared ZZ_US_DevSpe As String = "Developpement Specifique"
        Friend Shared ZZ_US_Amiante_Hap As String = "Asbestos Hap"
        Friend Shared ZZ_US_Mold As String = "Mold"

        'ES_TypesPhotoPlan
        Friend Shared ZZ_ES_Amiante As String = "Amiante"
        ''' <summary>
        ''' Starts the Spanish set after ZZ_ES_Amiante, again with 43 entries and no IncendieDAFF.
        ''' Several values, such as Tantieme, Hotel and RT2012, are copies of the French text.
        ''' </summary>
        Friend Shared ZZ_ES_Amiante_Strategie As String = "Estudio de Peligrosidad"
        Friend Shared ZZ_ES_Termites As String = "Termitas"
        Friend Shared ZZ_ES_Loi_Carrez As String = "Carrez"
        Friend Shared ZZ_ES_Plomb As String = "Plomo"
        Friend Shared ZZ_ES_PbEau As String = "Plomo en Agua"
        Friend Shared ZZ_ES_Assainissement As String = "Saneamiento"
        Friend Shared ZZ_ES_Piscine As String = "Piscina"
        Friend Shared ZZ_ES_Gaz As String = "Gas"
        Friend Shared ZZ_ES_Electricité As String = "Electricidad"
        Friend Shared ZZ_ES_DTG As String = "DTG"
        ''' <summary>
        ''' Holds the same text as ZZ_ES_DPE_plus, so in the Spanish set these two types also
        ''' collapse to one label when compared by value.
        ''' </summary>
        Friend Shared ZZ_ES_DPE As String = "Certificado de Eficiéncia Energética"
        Friend Shared ZZ_ES_PTZ As String = "PTZ"
        Friend Shared ZZ_ES_ERNMT As String = "Ley de Ruido"
        Friend Shared ZZ_ES_CertifHabilitabilite As String = "Cert Habitabill"
        Friend Shared ZZ_ES_Etat_des_lieux As String = "Estado de Techos"
        Friend Shared ZZ_ES_Ascenseur As String = "Ascensor"
        Friend Shared ZZ_ES_Radon As String = "Radon"
        Friend Shared ZZ_ES_Incendie As String = "Proteccion Contra Incendios"
        Friend Shared ZZ_ES_Handicape As String = "Accessibilidad"
        Friend Shared ZZ_ES_DPN As String = "Certificado de Eficiéncia Energética Numerica"
        Friend Shared ZZ_ES_Infiltrométrie As String = "Infiltrometria"
        Friend Shared ZZ_ES_Amiante_ApTvx As String = "Amiante Post Obras"
        Friend Shared ZZ_ES_Déchets As String = "Desechos"
        Friend Shared ZZ_ES_Plomb_ApTvx As String = "Plomo Post Obras"
        Friend Shared ZZ_ES_Amiante_Emp As String = "Monitoreo de Aire de Amianto"
        Friend Shared ZZ_ES_Tantieme As String = "Tantieme"
        Friend Shared ZZ_ES_Climatisation As String = "Climatisation"
        Friend Shared ZZ_ES_Ctrl_Périod_Gaz As String = "Control Periódico de Gas"
        Friend Shared ZZ_ES_Risques_Pro As String = "Riesgos Profesionales"
        Friend Shared ZZ_ES_Ctrl_Périod_Elec As String = "Control Periódico de Electricidad"
        ''' <summary>
        ''' Duplicates ZZ_ES_DPE, so the two types are distinguishable only by field name in this
        ''' set.
        ''' </summary>
        Friend Shared ZZ_ES_DPE_plus As String = "Certificado de Eficiéncia Energética"
        Friend Shared ZZ_ES_Ctrl_Périod_Levage As String = "Control Periódico de Montaje"
        Friend Shared ZZ_ES_Hotel As String = "Hotel"
        Friend Shared ZZ_ES_Logement_Décent As String = "Logement Décent"
        Friend Shared ZZ_ES_RT2012 As String = "Thermiques RT 2012"
        Friend Shared ZZ_ES_MdlInterne As String = "Modele interne"
        Friend Shared ZZ_ES_HomeInspection As String = "Inspection de una Casa"
        Friend Shared ZZ_ES_HomeInspection4PT As String = "Home Inspection 4 Point"
        Friend Shared ZZ_ES_HomeInspectionWind As String = "Home Inspection Wind"
        Friend Shared ZZ_ES_DevSpe As String = "Developpement Specifique"
        Friend Shared ZZ_ES_Amiante_Hap As String = "Amiante Hap"
        Friend Shared ZZ_ES_Mold As String = "Mold"

    End Class
    ''' <summary>
    ''' Groups standard texts for layers, photo descriptions, cover pages and service types into
    ''' three blocks of eleven fields. Each block uses an FR_, US_ or ES_ prefix with the same
    ''' suffixes, so code can select the language by prefix. Every field is a mutable Shared string
    ''' that starts empty.
    ''' </summary>
    Friend Class C_Plan_Photo_Txt_Starndards

        'FR_StdText
        Friend Shared FR_Calque_Support_des_Calques As String = ""
        ''' <summary>
        ''' French block. Each field is initialised to an empty string rather than left as Nothing,
        ''' so concatenation and length checks work before any text is assigned.
        ''' </summary>
        Friend Shared FR_Photo_Description As String = ""
        Friend Shared FR_Photo_Page_de_garde As String = ""
        Friend Shared FR_Photo_Page_de_garde_2D As String = ""
        Friend Shared FR_Photo_Page_de_garde_Axonometrie As String = ""
        Friend Shared FR_Photo_Amiante_Prelevement As String = ""
        Friend Shared FR_Prestation_General As String = ""
        Friend Shared FR_Prestation_DPE_Sans_Mension As String = ""
        Friend Shared FR_Prestation_DPE_Audit As String = ""
        Friend Shared FR_Prestation_Amiante_TVX As String = ""
        Friend Shared FR_Prestation_Parasites As String = ""

        'US_StdText
        Friend Shared US_Calque_Support_des_Calques As String = ""
        ''' <summary>
        ''' US block. It has the same eleven suffixes as the French block, so each US field is found
        ''' by replacing the FR_ prefix with US_.
        ''' </summary>
        Friend Shared US_Photo_Description As String = ""
        Friend Shared US_Photo_Page_de_garde As String = ""
        Friend Shared US_Photo_Page_de_garde_2D As String = ""
        Friend Shared US_Photo_Page_de_garde_Axonometrie As String = ""
        Friend Shared US_Photo_Amiante_Prelevement As String = ""
        Friend Shared US_Prestation_General As String = ""
        Friend Shared US_Prestation_DPE_Sans_Mension As String = ""
        Friend Shared US_Prestation_DPE_Audit As String = ""
        Friend Shared US_Prestation_Amiante_TVX As String = ""
        Friend Shared US_Prestation_Parasites As String = ""

        'ES-StdText
        Friend Shared ES_Calque_Support_des_Calques As String = ""
        ''' <summary>
        ''' Spanish block. It has the same eleven suffixes, with the ES_ prefix, and also starts
        ''' empty until code elsewhere in the assembly assigns it.
        ''' </summary>
        Friend Shared ES_Photo_Description As String = ""
        Friend Shared ES_Photo_Page_de_garde As String = ""
        Friend Shared ES_Photo_Page_de_garde_2D As String = ""
        Friend Shared ES_Photo_Page_de_garde_Axonometrie As String = ""
        Friend Shared ES_Photo_Amiante_Prelevement As String = ""
        Friend Shared ES_Prestation_General As String = ""
        Friend Shared ES_Prestation_DPE_Sans_Mension As String = ""
        Friend Shared ES_Prestation_DPE_Audit As String = ""
        Friend Shared ES_Prestation_Amiante_TVX As String = ""
        Friend Shared ES_Prestation_Parasites As String = ""

    End Class
End Module
End Namespace
