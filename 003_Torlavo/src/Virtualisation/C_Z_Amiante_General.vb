' Holds a flat set of string-valued properties with no logic linking them: counts paired with
' prefix and suffix fields, two laboratory identity groups, and check flags. One function returns
' a constant.
Namespace Virtualisation

Class C_Z_Amiante_General

    Public Property Doc_Remis() As String
    ''' <summary>
    ''' Counts are stored as text, and nothing here parses or validates them, so callers must
    ''' convert them and handle empty or non-numeric values.
    ''' </summary>
    Public Property Nb_Prelevement() As String
    Public Property Prelevement_Perfixe() As String
    Public Property Prelevement_Sufixe() As String
    Public Property Nb_Materiaux() As String
    Public Property Materiaux_Perfixe() As String
    Public Property Materiaux_Sufixe() As String
    Public Property Nb_ZPSO() As String
    Public Property ZPSO_Perfixe() As String
    Public Property ZPSO_Sufixe() As String
    Public Property Informations_Complementaires() As String
    Public Property Description_travaux() As String
    Public Property Ecart_prelevement() As String
    Public Property Ecart_check() As String
    ''' <summary>
    ''' This is the first of two parallel four-field laboratory groups. Nothing ties the groups
    ''' together or requires the second one to be filled.
    ''' </summary>
    Public Property Amiante_Labo_nom() As String
    Public Property Amiante_Labo_COFRAQ() As String
    Public Property Amiante_Labo_adresse() As String
    Public Property Amiante_Labo_CP_Ville() As String
    Public Property Amiante_Labo_nom2() As String
    Public Property Amiante_Labo_COFRAQ2() As String
    Public Property Amiante_Labo_adresse2() As String
    Public Property Amiante_Labo_CP_Ville2() As String
    Public Property PrelevementLabo_Perfixe() As String
    Public Property Nb_PrelevementLabo() As String
    Public Property PrelevementLabo_Sufixe() As String
    ''' <summary>
    ''' Check flags are plain strings rather than Booleans, and this class does not define which
    ''' text means checked.
    ''' </summary>
    Public Property Chk_1prelevement_par_echantillon() As String
    Public Property Chk_prelevement_groupes_donc_non_splites() As String
    Public Property ChkNormeSpecifique() As String
    Public Property ChkNormeNavire() As String
    Public Property ChkNorme46100() As String
    Public Property ChkNormeFerroviaire() As String
    Public Property ChkNorme46102() As String
    Public Property ChkNormeAeronefs() As String
    ''' <summary>
    ''' Returns True on every call, whatever ChkNormeSpecifique or any other property holds.
    ''' </summary>
    Public Function ChkNormeSpecifique_Bool() As Boolean
        Return True
    End Function
    Public Property Interface_Exhaustive() As String


End Class

End Namespace
