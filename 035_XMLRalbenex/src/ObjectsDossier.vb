''' <summary>
''' Maps the property and owner blocks of the dossier header for XmlSerializer, using string fields
''' only. A string left Nothing is omitted from the XML, and an element missing on read leaves its
''' property Nothing.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsInformationsDossierBienImmobilier
    
    Public Property Adresse As String
    
    Public Property Complement As String
    
    ''' <summary>
    ''' Kept as a String, so postal codes with leading zeros keep them through a round trip.
    ''' </summary>
    Public Property CP As String
    
    Public Property Ville As String

    Public Property NumerosLot As String
    
    Public Property Nature As String

    Public Property Descriptif As String
End Class


<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsInformationsDossierProprietaire
    
    Public Property RaisonSociale As String
    
    Public Property Nom As String
    
    Public Property Prenom As String
    
    ''' <summary>
    ''' Element names match property names exactly, so the XML must use lowercase "email" and "tel"
    ''' for these two fields to bind.
    ''' </summary>
    Public Property email As String
    
    Public Property tel As String
End Class
