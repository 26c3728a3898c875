' Holds branch-office records for EVNOTO_EXPERTISE in the same shape as the BELNOTIX class: a
' nested record type, a shared read-only list of it, private build and add routines, and a public
' function that maps a postcode, an Atlas number and an InfoXMLODM string to one record.
Namespace Virtualisation

Class C_Interpo_EVNOTO_EXPERTISE

    Public Shared ReadOnly Property liste_Antennes_EVNOTO_EXPERTISE As List(Of C_Antennes_EVNOTO_EXPERTISE)
    Private Shared Sub Creer_Structure_EVNOTO_EXPERTISE()

    End Sub

    ''' <summary>
    ''' This routine has no Atlas parameter, even though C_Antennes_EVNOTO_EXPERTISE declares an
    ''' Atlas field, so neither that field nor Antenne_CP gets a value from these arguments.
    ''' </summary>
    Private Shared Sub Ajouter_Structure_EVNOTO_EXPERTISE(ByVal Departement As String, ByVal Ville_A As String, ByVal Antenne_Nom As String, ByVal Antenne_pied_page_ligne_1 As String, ByVal Antenne_pied_page_ligne_2 As String, ByVal Antenne_Mail As String, ByVal Antenne_Adresse As String, ByVal Antenne_Ville As String, ByVal Antenne_Tel As String, ByVal Antenne_Fax As String)

    End Sub

    ''' <summary>
    ''' Unlike the EVRENIA lookup, this one also takes Num_Atlas alongside the postcode.
    ''' </summary>
    Public Shared Function Definir_Antenne_EVNOTO_EXPERTISE(ByVal CP_Bien As String, ByVal Num_Atlas As String, ByVal InfoXMLODM As String) As C_Interpo_EVNOTO_EXPERTISE.C_Antennes_EVNOTO_EXPERTISE

    End Function
    Friend Class C_Antennes_EVNOTO_EXPERTISE
        Public Atlas As String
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
