' Holds one renewable-energy detail record as plain text: photovoltaic, wind and cogeneration
' inputs, followed by component labels and descriptive fields. Every property is an
' auto-implemented String with no checks, so flags, list positions and quantities are all stored
' as text and converted by whichever code reads them. No member depends on another, so they can be
' set in any order.
Namespace Virtualisation


Friend Class C_DPE2020_ENR_details

    Private _Cmb_Abonnements_clef_code_composant As String

    Public Property verif_icone As String
    Public Property Chk_PhotoVoltaique As String
    Public Property Chk_PhotoVoltaique_str As String
    Public Property Txt_PhotoVoltaique_Surface As String
    Public Property Txt_PhotoVoltaique_Produite As String
    Public Property Chk_PhotoVoltaique_Manuel As String
    ''' <summary>
    ''' Like the orientation index below, this list position is text and must be parsed before use
    ''' as an index.
    ''' </summary>
    Public Property Txt_PhotoVoltaique_Inclinaision_SelectedIndex As String
    Public Property Txt_PhotoVoltaique_Orientation_SelectedIndex As String
    Public Function tv_coef_orientation_pv_id() As String
        Return Nothing
    End Function
    Public Property Txt_PhotoVoltaique_Nb_cellules As String

    Public Property Chk_Eolien As String
    Public Property Chk_Eolien_str As String
    Public Property Txt_Eolien_Nb As String
    Public Property Chk_Eolien_Manuel As String
    Public Property Txt_Eolien_Produite As String

    Public Property Chk_Cogeneration As String
    Public Property Chk_Cogeneration_str As String
    ''' <summary>
    ''' Nothing ties this flag to Chk_Cogeneration, so the two can be set independently.
    ''' </summary>
    Public Property Chk_Cogeneration_pas_ENR As String
    Public Property Chk_Cogeneration_pas_ENR_str As String
    Public Property Txt_Cogeneration_Produite As String
    Public Property Chk_Cogeneration_manuel As String

    Public Property Cmb_libelle_composant As String
    Public Property Check_libelle_composant As String
    Public Property Reco_possible As String
    Public Property Chk_collectif As String
    Public Property Check_Txt_Descriptif_Manuel As String
    Public Property Txt_Descriptif_ADEME As String
    Public Property data_fiche_technique As String

End Class

End Namespace
