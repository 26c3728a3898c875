''' <summary>
''' Maps the diagnostics section of the dossier for XmlSerializer: a container with one property per
''' diagnostic kind, plus the "RequisFourni" payloads for the DPE and Plomb diagnostics. Optional
''' value-type elements follow the serializer's Specified convention. Each Decimal, enum or Date has
''' a Boolean companion marked XmlIgnore, which must be set True before serializing for the element
''' to be written, and which the serializer sets True when reading finds that element.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnostics
    ''' <summary>
    ''' Any diagnostic left Nothing produces no child element, so only the diagnostics actually
    ''' assigned appear in the output, and diagnostics missing from read XML come back as Nothing.
    ''' </summary>
    Public Property DPE As DossierDeDiagnosticsDiagnosticsDPE
    
    Public Property Plomb As DossierDeDiagnosticsDiagnosticsPlomb
    
    Public Property Amiante As DossierDeDiagnosticsDiagnosticsAmiante
    
    Public Property Termites As DossierDeDiagnosticsDiagnosticsTermites
    
    Public Property EtatParasitaire As DossierDeDiagnosticsDiagnosticsEtatParasitaire
    
    Public Property Merules As DossierDeDiagnosticsDiagnosticsMerules
    
    Public Property Electricite As DossierDeDiagnosticsDiagnosticsElectricite
    
    Public Property Gaz As DossierDeDiagnosticsDiagnosticsGaz
    
    Public Property AssainissementCollectif As DossierDeDiagnosticsDiagnosticsAssainissementCollectif
    
    Public Property EtatsDesRisques As DossierDeDiagnosticsDiagnosticsEtatsDesRisques
    
    Public Property EtatRisquesPollutionDesSols As DossierDeDiagnosticsDiagnosticsEtatRisquesPollutionDesSols
    
    Public Property SuperficieLoiCarrez As DossierDeDiagnosticsDiagnosticsSuperficieLoiCarrez
    
    Public Property SurfaceHabitable As DossierDeDiagnosticsDiagnosticsSurfaceHabitable
End Class


<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsDPERequisFourni
    
    Public Property Conclusion As DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion
    
    Public Property NumeroEnregistrementADEME As String
    
    ''' <summary>
    ''' Only the date part is serialized, and the element is written only when
    ''' DateAttestationDiagnosticSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property DateAttestationDiagnostic As Date
    
    ''' <summary>
    ''' Leaving this False drops the attestation date from the XML even when
    ''' DateAttestationDiagnostic holds a value, so set it together with the date.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property DateAttestationDiagnosticSpecified As Boolean
End Class

<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion
    
    ''' <summary>
    ''' Writing depends on the companion flag, not on the value: 0 with the flag True is written as
    ''' 0, and any value with the flag False is omitted, which keeps "absent" distinct from "zero".
    ''' </summary>
    Public Property ConsommationEnergie As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ConsommationEnergieSpecified As Boolean
    
    ''' <summary>
    ''' The enum is written under its member name, and only when ConsommationEtiquetteSpecified is
    ''' True; EmissionEtiquette below follows the same rule with its own flag.
    ''' </summary>
    Public Property ConsommationEtiquette As EtiquetteDPE
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ConsommationEtiquetteSpecified As Boolean
    
    Public Property EmissionGES As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property EmissionGESSpecified As Boolean
    
    Public Property EmissionEtiquette As EtiquetteDPE
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property EmissionEtiquetteSpecified As Boolean
End Class


<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsPlombRequisFourni
    
    ''' <summary>
    ''' Here the conclusion is plain text, unlike the DPE payload, where Conclusion is a structured
    ''' object with figures and labels.
    ''' </summary>
    Public Property Conclusion As String
    
    ''' <summary>
    ''' There is no Specified companion, so Presence is always written, and a value never assigned
    ''' goes out as false.
    ''' </summary>
    Public Property Presence As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property DateAttestationDiagnostic As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property DateAttestationDiagnosticSpecified As Boolean
End Class
