''' <summary>
''' Holds the header of a diagnostics dossier as a type that XmlSerializer maps to and from XML: a
''' reference and an identifier string, a creation date, and nested objects for the diagnostic firm,
''' the diagnostician, the property and the owner, each written as a child element named after its
''' property.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsInformationsDossier

    Public Property ReferenceDossier As String
    Public Property GUIDDossier As String
    
    ''' <summary>
    ''' DataType "date" writes only the date part and drops the time of day, and because there is no
    ''' Specified companion this element is always written, so an unset value goes out as
    ''' 0001-01-01.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property DateCreation As Date
    
    Public Property CabinetDeDiagnostic As DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic
    
    Public Property Diagnostiqueur As DossierDeDiagnosticsInformationsDossierDiagnostiqueur
    
    Public Property BienImmobilier As DossierDeDiagnosticsInformationsDossierBienImmobilier
    
    Public Property Proprietaire As DossierDeDiagnosticsInformationsDossierProprietaire
End Class
