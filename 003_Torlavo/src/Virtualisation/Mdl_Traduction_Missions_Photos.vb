' Holds the fixed text labels that photo and plan handling refers to. C_TypesPhotoPlan gives a
' label for each mission type in a plain French set and two prefixed sets, and
' C_Plan_Photo_Txt_Starndards gives layer, page and service captions in French,
' English-with-French and Spanish. Every label is a Friend Shared field with an initializer, so it
' needs no instance, and any code in the same assembly reads and may reassign one shared copy. The
' three keyword functions take no input and always return Nothing, so they supply no text. Nothing
' here calls other code; the module only supplies values.
Namespace Virtualisation
Module Mdl_Traduction_Missions_Photos
    ''' <summary>
    ''' Returns Nothing, not a string. Concatenation with &amp; treats the result as empty, but
    ''' calling an instance member such as Length on it raises a NullReferenceException, so callers
    ''' must test for Nothing first.
    ''' </summary>
    Function Traduction_Presentation_keyWord() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Works like Traduction_Presentation_keyWord: it takes no input and its result is always
    ''' Nothing.
    ''' </summary>
    Function Traduction_Axonometrie_keyWord() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Works like the two functions above: it takes no input and always yields Nothing, so callers
    ''' need the same Nothing check.
    ''' </summary>
    Function Traduction_Plan_2D_keyWord() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Groups mission-type labels into three runs that share member names: plain names, then ZZ_US_
    ''' names, then ZZ_ES_ names. Choosing by member name selects the run. Matching by value
    ''' compares against these exact strings, so case, accents and spacing all count.
    ''' </summary>
    Class C_TypesPhotoPlan
        Friend Shared Amiante As String = "Amiante"
        Friend Shared Amiante_Strategie As String = "Amiante - Stratégie"
        ''' <summary>
        ''' The member name and its text differ. Termites holds Xylophage, so a value search for the
        ''' word Termites finds only ZZ_ES_Termites.
        ''' </summary>
        Friend Shared Termites As String = "Xylophage"
        Friend Shared Loi_Carrez As String = "Loi Carrez"
        Friend Shared Plomb As String = "Plomb"
        Friend Shared PbEau As String = "Plomb eau potable"
        Friend Shared Assainissement As String = "Assainissement"
        Friend Shared Piscine As String = "Piscine"
        Friend Shared Gaz As String = "Gaz"
        Friend Shared Electricité As String = "Electricité"
        Friend Shared DTG As String = "DTG"
        Friend Shared DPE As String = "DPE"
        Friend Shared PTZ As String = "PTZ"
        Friend Shared ERNMT As String = "ERNMT"
        ''' <summary>
        ''' The member name reads Habilitabilite, while the text abbreviates habitabilité. Code that
        ''' compares values must use the text.
        ''' </summary>
        Friend Shared CertifHabilitabilite As String = "Cert. habitabilité"
        Friend Shared Etat_des_lieux As String = "Etat des lieux"
        Friend Shared Ascenseur As String = "Ascenseur"
        Friend Shared Radon As String = "Radon"
        Friend Shared Incendie As String = "Incendie"
        Friend Shared IncendieDAFF As String = "Secur.Incend.-DAAF"
        Friend Shared Handicape As String = "Handicapé"
        Friend Shared DPN As String = "Dia.pollu.non.réso."
        Friend Shared Infiltrométrie As String = "Infiltrométrie"
        Friend Shared Amiante_ApTvx As String = "Amiante - Avant Tvx"
        Friend Shared Déchets As String = "Déchets"
        Friend Shared Plomb_ApTvx As String = "Plomb - Avant Tvx"
        Friend Shared Amiante_Emp As String = "Amiante empoussièrement"
        Friend Shared Tantieme As String = "Tantièmes"
        Friend Shared Climatisation As String = "Climatisation"
        Friend Shared Ctrl_Périod_Gaz As String = "Ctrl.Périod. Gaz"
        Friend Shared Risques_Pro As String = "Risques Pro"
        Friend Shared Ctrl_Périod_Elec As String = "Ctrl.Perdiod.Elec"
        ''' <summary>
        ''' DPE_plus holds the same text as DPE, so a comparison by value cannot tell the two apart.
        ''' </summary>
        Friend Shared DPE_plus As String = "DPE"
        Friend Shared Ctrl_Périod_Levage As String = "Ctrl.Périod. Levage"
        Friend Shared Hotel As String = "Hôtel"
        Friend Shared Logement_Décent As String = "Logement décent"
        Friend Shared RT2012 As String = "RT2012"
        Friend Shared MdlInterne As String = "Modèle interne"
        Friend Shared HomeInspection As String = "Home Inspection"
        Friend Shared HomeInspection4PT As String = "Home Inspection 4PT"
        Friend Shared HomeInspectionWind As String = "Home Inspection Wind"
        Friend Shared DevSpe As String = "Dev. spécifique"
        Friend Shared Amiante_Hap As String = "Amiante HAP"
        Friend Shared Mold As String = "Moisissure"

        ''' <summary>
        ''' From here to ZZ_US_Ctrl_Périod_Levage, each value is the plain entry's text with a
        ''' ZZ_US_ prefix. Some values put underscores where the plain text has spaces, for example
        ''' ZZ_US_Etat_des_lieux against Etat des lieux.
        ''' </summary>
        Friend Shared ZZ_US_Amiante As String = "ZZ_US_Amiante"
        Friend Shared ZZ_US_Amiante_Strategie As String = "ZZ_US_Amiante Strategie"
        Friend Shared ZZ_US_Termites As String = "ZZ_US_Xylophage"
        Friend Shared ZZ_US_Loi_Carrez As String = "ZZ_US_Loi Carrez"
        Friend Shared ZZ_US_Plomb As String = "ZZ_US_Plomb"
        Friend Shared ZZ_US_PbEau As String = "ZZ_US_Plomb eau potable"
        Friend Shared ZZ_US_Assainissement As String = "ZZ_US_Assainissement"
        Friend Shared ZZ_US_Piscine As String = "ZZ_US_Piscine"
        Friend Shared ZZ_US_Gaz As String = "ZZ_US_Gaz"
        Friend Shared ZZ_US_Electricité As String = "ZZ_US_Electricité"
        Friend Shared ZZ_US_DTG As String = "ZZ_US_DTG"
        Friend Shared ZZ_US_DPE As String = "ZZ_US_DPE"
        Friend Shared ZZ_US_PTZ As String = "ZZ_US_PTZ"
        Friend Shared ZZ_US_ERNMT As String = "ZZ_US_ERNMT"
        Friend Shared ZZ_US_CertifHabilitabilite As String = "ZZ_US_CertifHabilitabilite"
        Friend Shared ZZ_US_Etat_des_lieux As String = "ZZ_US_Etat_des_lieux"
        Friend Shared ZZ_US_Ascenseur As String = "ZZ_US_Ascenseur"
        Friend Shared ZZ_US_Radon As String = "ZZ_US_Radon"
        Friend Shared ZZ_US_Incendie As String = "ZZ_US_Incendie"
        Friend Shared ZZ_US_Handicape As String = "ZZ_US_Handicape"
        Friend Shared ZZ_US_DPN As String = "ZZ_US_DPN"
        Friend Shared ZZ_US_Infiltrométrie As String = "ZZ_US_Infiltrométrie"
        Friend Shared ZZ_US_Amiante_ApTvx As String = "ZZ_US_Amiante_ApTvx"
        Friend Shared ZZ_US_Déchets As String = "ZZ_US_Déchets"
        Friend Shared ZZ_US_Plomb_ApTvx As String = "ZZ_US_Plomb_ApTvx"
        Friend Shared ZZ_US_Amiante_Emp As String = "ZZ_US_Amiante_Emp"
        Friend Shared ZZ_US_Tantieme As String = "ZZ_US_Tantieme"
        Friend Shared ZZ_US_Climatisation As String = "ZZ_US_Climatisation"
        Friend Shared ZZ_US_Ctrl_Périod_Gaz As String = "ZZ_US_Ctrl_Périod_Gaz"
        Friend Shared ZZ_US_Risques_Pro As String = "ZZ_US_Risques_Pro"
        Friend Shared ZZ_US_Ctrl_Périod_Elec As String = "ZZ_US_Ctrl_Périod_Elec"
        ''' <summary>
        ''' This value starts with a space before the prefix. An exact comparison must include that
        ''' space, and Trim on the value yields ZZ_US_DPE_plus.
        ''' </summary>
        Friend Shared ZZ_US_DPE_plus As String = " ZZ_US_DPE_plus"
        Friend Shared ZZ_US_Ctrl_Périod_Levage As String = "ZZ_US_Ctrl_Périod_Levage"
        ''' <summary>
        ''' From Hotel through Mold, the US entries carry no prefix and hold the same text as their
        ''' plain counterparts. For example, ZZ_US_Hotel equals Hotel, so value matching cannot tell
        ''' which run such an entry came from.
        ''' </summary>
        Friend Shared ZZ_US_Hotel As String = "Hôtel"
        Friend Shared ZZ_US_Logement_Décent As String = "Logement décent"
        Friend Shared ZZ_US_RT2012 As String = "RT2012"
        Friend Shared ZZ_US_MdlInterne As String = "Modèle interne"
        Friend Shared ZZ_US_HomeInspection As String = "Home Inspection"
        Friend Shared ZZ_US_HomeInspection4PT As String = "Home Inspection 4PT"
        Friend Shared ZZ_US_HomeInspectionWind As String = "Home Inspection Wind"
        Friend Shared ZZ_US_DevSpe As String = "Dev. spécifique"
        Friend Shared ZZ_US_Amiante_Hap As String = "Amiante HAP"
        Friend Shared ZZ_US_Mold As String = "Moisissure"

        ''' <summary>
        ''' The ES run follows the US run with a ZZ_ES_ prefix. Unlike ZZ_US_Termites, its termite
        ''' entry uses the member name and gives ZZ_ES_Termites, and its strategy entry keeps the
        ''' accent in Stratégie.
        ''' </summary>
        Friend Shared ZZ_ES_Amiante As String = "ZZ_ES_Amiante"
        Friend Shared ZZ_ES_Amiante_Strategie As String = "ZZ_ES_Amiante Stratégie"
        Friend Shared ZZ_ES_Termites As String = "ZZ_ES_Termites"
        Friend Shared ZZ_ES_Loi_Carrez As String = "ZZ_ES_Loi Carrez"
        Friend Shared ZZ_ES_Plomb As String = "ZZ_ES_Plomb"
        Friend Shared ZZ_ES_PbEau As String = "ZZ_ES_Plomb eau potable"
        Friend Shared ZZ_ES_Assainissement As String = "ZZ_ES_Assainissement"
        Friend Shared ZZ_ES_Piscine As String = "ZZ_ES_Piscine"
        Friend Shared ZZ_ES_Gaz As String = "ZZ_ES_Gaz"
        Friend Shared ZZ_ES_Electricité As String = "ZZ_ES_Electricité"
        Friend Shared ZZ_ES_DTG As String = "ZZ_ES_DTG"
        Friend Shared ZZ_ES_DPE As String = "ZZ_ES_DPE"
        Friend Shared ZZ_ES_PTZ As String = "ZZ_ES_PTZ"
        Friend Shared ZZ_ES_ERNMT As String = "ZZ_ES_ERNMT"
        Friend Shared ZZ_ES_CertifHabilitabilite As String = "ZZ_ES_CertifHabilitabilite"
        Friend Shared ZZ_ES_Etat_des_lieux As String = "ZZ_ES_Etat_des_lieux"
        Friend Shared ZZ_ES_Ascenseur As String = "ZZ_ES_Ascenseur"
        Friend Shared ZZ_ES_Radon As String = "ZZ_ES_Radon"
        Friend Shared ZZ_ES_Incendie As String = "ZZ_ES_Incendie"
        Friend Shared ZZ_ES_Handicape As String = "ZZ_ES_Handicape"
        Friend Shared ZZ_ES_DPN As String = "ZZ_ES_DPN"
        Friend Shared ZZ_ES_Infiltrométrie As String = "ZZ_ES_Infiltrométrie"
        Friend Shared ZZ_ES_Amiante_ApTvx As String = "ZZ_ES_Amiante_ApTvx"
        Friend Shared ZZ_ES_Déchets As String = "ZZ_ES_Déchets"
        Friend Shared ZZ_ES_Plomb_ApTvx As String = "ZZ_ES_Plomb_ApTvx"
        Friend Shared ZZ_ES_Amiante_Emp As String = "ZZ_ES_Amiante_Emp"
        Friend Shared ZZ_ES_Tantieme As String = "ZZ_ES_Tantieme"
        Friend Shared ZZ_ES_Climatisation As String = "ZZ_ES_Climatisation"
        Friend Shared ZZ_ES_Ctrl_Périod_Gaz As String = "ZZ_ES_Ctrl_Périod_Gaz"
        Friend Shared ZZ_ES_Risques_Pro As String = "ZZ_ES_Risques_Pro"
        Friend Shared ZZ_ES_Ctrl_Périod_Elec As String = "ZZ_ES_Ctrl_Périod_Elec"
        Friend Shared ZZ_ES_DPE_plus As String = "ZZ_ES_DPE_plus"
        Friend Shared ZZ_ES_Ctrl_Périod_Levage As String = "ZZ_ES_Ctrl_Périod_Levage"
        ''' <summary>
        ''' As in the US run, the last ten entries here carry the unprefixed French text and equal
        ''' the matching plain fields.
        ''' </summary>
        Friend Shared ZZ_ES_Hotel As String = "Hôtel"
        Friend Shared ZZ_ES_Logement_Décent As String = "Logement décent"
        Friend Shared ZZ_ES_RT2012 As String = "RT2012"
        Friend Shared ZZ_ES_MdlInterne As String = "Modèle interne"
        Friend Shared ZZ_ES_HomeInspection As String = "Home Inspection"
        Friend Shared ZZ_ES_HomeInspection4PT As String = "Home Inspection 4PT"
        Friend Shared ZZ_ES_HomeInspectionWind As String = "Home Inspection Wind"
        Friend Shared ZZ_ES_DevSpe As String = "Dev. spécifique"
        Friend Shared ZZ_ES_Amiante_Hap As String = "Amiante HAP"
        Friend Shared ZZ_ES_Mold As String = "Moisissure"
    End Class

    ''' <summary>
    ''' Holds captions for layers, photo descriptions, cover pages, sample tables and service kinds.
    ''' Each language has eleven fields, and they share the same suffix after the FR_, US_ or ES_
    ''' prefix, so one purpose's caption in another language sits under the same suffix.
    ''' </summary>
    Class C_Plan_Photo_Txt_Starndards
        Friend Shared FR_Calque_Support_des_Calques As String = "Calques - support des calques"
        Friend Shared FR_Photo_Description As String = "Description"
        Friend Shared FR_Photo_Page_de_garde As String = "Page de garde"
        Friend Shared FR_Photo_Page_de_garde_2D As String = "Page de garde 2D"
        Friend Shared FR_Photo_Page_de_garde_Axonometrie As String = "Page de garde Axonométrie 3D"
        Friend Shared FR_Photo_Amiante_Prelevement As String = "Prélèvement (Tableau récapitulatif d'échantillons)"
        Friend Shared FR_Prestation_General As String = "Prestation"
        Friend Shared FR_Prestation_DPE_Sans_Mension As String = "DPE"
        Friend Shared FR_Prestation_DPE_Audit As String = "Audit"
        Friend Shared FR_Prestation_Amiante_TVX As String = "Environnement Amiante Avant Tvx"
        Friend Shared FR_Prestation_Parasites As String = "Parasites"

        ''' <summary>
        ''' Most US captions pair an English term with the French one, for example Page de garde -
        ''' cover. They therefore differ from the FR values, and a value match must use the exact
        ''' set in use.
        ''' </summary>
        Friend Shared US_Calque_Support_des_Calques As String = "Calques -Layers - support des calques"
        ''' <summary>
        ''' Description is the only caption whose text is identical in the FR and US sets. Every
        ''' other pair differs, for example DPE against EPC - DPE - Sans Mension.
        ''' </summary>
        Friend Shared US_Photo_Description As String = "Description"
        Friend Shared US_Photo_Page_de_garde As String = "Page de garde - cover"
        Friend Shared US_Photo_Page_de_garde_2D As String = "Page de garde 2D - Attachment Plan 2D"
        Friend Shared US_Photo_Page_de_garde_Axonometrie As String = "Page de garde Axonométrie 3D - Attachment Plan 3D"
        Friend Shared US_Photo_Amiante_Prelevement As String = "Prélèvement - Asbestos - table recapitulative d'échantillons"
        Friend Shared US_Prestation_General As String = "Mission - Service"
        Friend Shared US_Prestation_DPE_Sans_Mension As String = "EPC - DPE - Sans Mension"
        Friend Shared US_Prestation_DPE_Audit As String = "EPC - DPE - Audit"
        Friend Shared US_Prestation_Amiante_TVX As String = "Asbestos Before Works - Environnement Amiante Avant Tvx"
        Friend Shared US_Prestation_Parasites As String = "Parasites - Infestation"


        ''' <summary>
        ''' The Spanish captions are full translations apart from a few kept terms such as Calques,
        ''' DPE and Audit. Descripcion is written without an accent, so matching must use that
        ''' spelling.
        ''' </summary>
        Friend Shared ES_Calque_Support_des_Calques As String = "Calques - provisiones - soporte de calques"
        Friend Shared ES_Photo_Description As String = "Descripcion"
        Friend Shared ES_Photo_Page_de_garde As String = "Portada"
        Friend Shared ES_Photo_Page_de_garde_2D As String = "Portada 2D"
        Friend Shared ES_Photo_Page_de_garde_Axonometrie As String = "Portada 3D"
        Friend Shared ES_Photo_Amiante_Prelevement As String = "Muestreo - tabla recapitulativa de muestras"
        Friend Shared ES_Prestation_General As String = "Servicio - Misión"
        Friend Shared ES_Prestation_DPE_Sans_Mension As String = "CPE - DPE - Sin indicación"
        Friend Shared ES_Prestation_DPE_Audit As String = "CPE - DPE - Audit"
        Friend Shared ES_Prestation_Amiante_TVX As String = "Amianto antes obras - Entorno amianto antes obras"
        Friend Shared ES_Prestation_Parasites As String = "Parasitos - infestación"
    End Class

End Module
End Namespace
