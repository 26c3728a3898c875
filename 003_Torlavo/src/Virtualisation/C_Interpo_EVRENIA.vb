' Follows the same pattern as the BELNOTIX and EVNOTO_EXPERTISE classes but has no Atlas
' dimension: the record has no Atlas field, and the lookup takes only CP_Bien and InfoXMLODM. It
' also declares a parameterless Import_Icones_EVRENIA routine that the other two classes lack.
Namespace Virtualisation

''' <summary>
''' Branch-office records for EVRENIA, with a lookup from the property's postcode.
''' </summary>
Class C_Interpo_EVRENIA

    Public Shared ReadOnly Property liste_Antennes_EVRENIA As List(Of C_Antennes_EVRENIA)
    Private Shared Sub Creer_Structure_EVRENIA()

    End Sub

    Private Shared Sub Ajouter_Structure_EVRENIA(ByVal Departement As String, ByVal Ville_A As String, ByVal Antenne_Nom As String, ByVal Antenne_pied_page_ligne_1 As String, ByVal Antenne_pied_page_ligne_2 As String, ByVal Antenne_Mail As String, ByVal Antenne_Adresse As String, ByVal Antenne_Ville As String, ByVal Antenne_Tel As String, ByVal Antenne_Fax As String)

    End Sub


    Public Shared Function Definir_Antenne_EVRENIA(ByVal CP_Bien As String, ByVal InfoXMLODM As String) As C_Interpo_EVRENIA.C_Antennes_EVRENIA

    End Function
    ''' <summary>
    ''' This routine takes no arguments and returns nothing, so whatever it does must act on shared
    ''' or external state rather than produce a result.
    ''' </summary>
    Public Shared Sub Import_Icones_EVRENIA()

    End Sub

    Friend Class C_Antennes_EVRENIA
        Public Departement As String
        Public Ville_A As String
        Public Antenne_Nom As String
        Public Antenne_Adresse As String
        Public Antenne_CP As String
        Public Antenne_Ville As String
        Public Antenne_Tel As String
        Public Antenne_Fax As String
        Public Antenne_pied_page_ligne_1 As String
        Public Antenne_pied_page_ligne_2 As String
        Public Antenne_Mail As String
    End Class


End Class
End Namespace
