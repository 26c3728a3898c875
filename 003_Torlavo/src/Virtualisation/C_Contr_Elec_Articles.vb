' Holds one record of public string properties plus a private _NomParties field; with only the
' implicit parameterless constructor, every value starts as Nothing until assigned.
Namespace Virtualisation
Friend Class C_Contr_Elec_Articles
    'Objet Contr_Elec_Articles

    Public Property ref_parties As String
    Private _NomParties As String
    Public Property Article As String
    Public Property Libelle As String
    Public Property Arrete As String
    Public Property Norme As String
    Public Property Anomalie As String
    Public Property Observation As String
    Public Property SO As String


End Class


End Namespace
