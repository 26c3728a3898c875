' The root of the XML of a diagnostics dossier and two parts of its InformationsDossier (cabinet,
' diagnostician), shaped as 007's C# copies (XML_Generics.cs, XML_Ralbenex.cs) are; they stand in this
' bottom project so that every user reaches them.

''' <summary>
''' The dossier as read and written by XmlSerializer: its element is DossierDeDiagnostics.
''' </summary>
<System.Serializable(),
 System.Xml.Serialization.XmlType(AnonymousType:=True),
 System.Xml.Serialization.XmlRoot(Namespace:="", IsNullable:=False)>
Public Class DossierDeDiagnostics
    Public Property VersionFormatEchange As String

    Public Property InformationsDossier As DossierDeDiagnosticsInformationsDossier

    Public Property Diagnostics As DossierDeDiagnosticsDiagnostics
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic
    Public Property NomCommercial As String

    Public Property RaisonSociale As String

    Public Property SIRET As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsInformationsDossierDiagnostiqueur
    Public Property Nom As String

    Public Property Prenom As String

    Public Property email As String
End Class
