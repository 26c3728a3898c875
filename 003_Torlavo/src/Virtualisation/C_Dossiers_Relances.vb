' Holds one Dossiers_Relances record as public String properties that group invoice, quote,
' address and amount fields, with no logic of its own.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Namespace Virtualisation
Class C_Dossiers_Relances

    Public Property id As String
    Public Property Num_relance As String
    Public Property Nom_relance As String
    Public Property Date_BugVB As String
    Public Property num_facture As String
    Public Property Adresse_relance As String
    Public Property Num_devis As String
    Public Property num_dossier As String
    Public Property Nom_donneur_ordre As String
    Public Property Nom_proprietaire As String
    Public Property Bien_Adresse As String
    Public Property Bien_CP As String
    Public Property Bien_Ville As String
    ''' <summary>
    ''' Dates and amounts such as Montant_due and TTC are stored as text, so they must be parsed
    ''' before they can be sorted, compared or summed.
    ''' </summary>
    Public Property Facture_date As String
    Public Property Echeance_facture As String
    Public Property Montant_due As String
    Public Property TTC As String

End Class
End Namespace
