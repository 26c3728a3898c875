' Pairs three private string lists with public functions of matching names that return List(Of
' String), plus a function that takes a champ_table string and returns a String.
Namespace Virtualisation
    Module V_Liste_Collones_Base_centrale
        Private _Liste_Collones_Base_centrale As List(Of String)
        Private _Liste_Collones_Base_centrale_Donnees_Dossiers_facturation As List(Of String)
        Private _Liste_Collones_Base_centrale_Donnees_Dossiers_paiement As List(Of String)
        Public Function Liste_Collones_Base_centrale() As List(Of String)

        End Function
        Public Function Liste_Collones_Base_centrale_Donnees_Dossiers_facturation() As List(Of String)

        End Function
        ''' <summary>
        ''' This is the only member here that returns a single String instead of a list.
        ''' </summary>
        Public Function Liste_Collones_Base_centrale_Filtrer_chmps_base(champ_table As String) As String

        End Function
        Public Function Liste_Collones_Base_centrale_Donnees_Dossiers_paiement() As List(Of String)

        End Function
    End Module
End Namespace
