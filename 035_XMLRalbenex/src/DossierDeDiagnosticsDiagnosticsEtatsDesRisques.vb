' Holds the EtatsDesRisques block of a diagnostics dossier for XmlSerializer: a conclusion, an
' optional attestation date, five nested risk objects, and three optional members ZonePEB, Argiles
' and SinistreIndemnise. The date and those three members each carry a Specified flag that the
' serializer reads before writing and sets while reading. A caller building this object must
' therefore raise the flag next to each such value it assigns. No property checks or derives
' anything; each getter returns its field and each setter overwrites it.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsEtatsDesRisques
    
    Inherits Object
    
    Private conclusionField As String
    
    ''' <summary>
    ''' Holds Date.MinValue until assigned, and it is emitted only while
    ''' dateAttestationDiagnosticFieldSpecified is True.
    ''' </summary>
    Private dateAttestationDiagnosticField As Date
    
    Private dateAttestationDiagnosticFieldSpecified As Boolean
    
    ''' <summary>
    ''' PPRNaturel, PPRMinier, PPRTechnologique, RisqueZoneSismique and RisqueRadon have no
    ''' Specified flags in this class. Whether they appear in the output does not depend on any flag
    ''' kept here.
    ''' </summary>
    Private pPRNaturelField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRNaturel
    
    Private pPRMinierField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRMinier
    
    Private pPRTechnologiqueField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRTechnologique
    
    Private risqueZoneSismiqueField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesRisqueZoneSismique
    
    Private risqueRadonField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesRisqueRadon
    
    ''' <summary>
    ''' Paired with zonePEBFieldSpecified. Whatever value it holds, it is written only when that
    ''' flag is True.
    ''' </summary>
    Private zonePEBField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesZonePEB
    
    Private zonePEBFieldSpecified As Boolean
    
    ''' <summary>
    ''' Same arrangement as ZonePEB: the value alone never reaches the XML unless
    ''' argilesFieldSpecified is also set.
    ''' </summary>
    Private argilesField As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesArgiles
    
    Private argilesFieldSpecified As Boolean
    
    ''' <summary>
    ''' Unlike Presence in the RequisFourni classes, this Boolean has a Specified flag, which gives
    ''' three outcomes. False with the flag set writes an explicit false, True with the flag set
    ''' writes true, and the flag cleared writes nothing.
    ''' </summary>
    Private sinistreIndemniseField As Boolean
    
    ''' <summary>
    ''' Reading an input that lacks the element leaves both this and the value False. Absent, false
    ''' and true are told apart only by reading both properties together.
    ''' </summary>
    Private sinistreIndemniseFieldSpecified As Boolean
    
    Public Property Conclusion() As String
        Get
            Return Me.conclusionField
        End Get
        Set
            Me.conclusionField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as xs:date, so only the day survives a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property DateAttestationDiagnostic() As Date
        Get
            Return Me.dateAttestationDiagnosticField
        End Get
        Set
            Me.dateAttestationDiagnosticField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DateAttestationDiagnosticSpecified() As Boolean
        Get
            Return Me.dateAttestationDiagnosticFieldSpecified
        End Get
        Set
            Me.dateAttestationDiagnosticFieldSpecified = Value
        End Set
    End Property
    
    Public Property PPRNaturel() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRNaturel
        Get
            Return Me.pPRNaturelField
        End Get
        Set
            Me.pPRNaturelField = Value
        End Set
    End Property
    
    Public Property PPRMinier() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRMinier
        Get
            Return Me.pPRMinierField
        End Get
        Set
            Me.pPRMinierField = Value
        End Set
    End Property
    
    Public Property PPRTechnologique() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRTechnologique
        Get
            Return Me.pPRTechnologiqueField
        End Get
        Set
            Me.pPRTechnologiqueField = Value
        End Set
    End Property
    
    Public Property RisqueZoneSismique() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesRisqueZoneSismique
        Get
            Return Me.risqueZoneSismiqueField
        End Get
        Set
            Me.risqueZoneSismiqueField = Value
        End Set
    End Property
    
    Public Property RisqueRadon() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesRisqueRadon
        Get
            Return Me.risqueRadonField
        End Get
        Set
            Me.risqueRadonField = Value
        End Set
    End Property
    
    Public Property ZonePEB() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesZonePEB
        Get
            Return Me.zonePEBField
        End Get
        Set
            Me.zonePEBField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore hides the flag from the XML. The serializer finds it by the name ZonePEB plus
    ''' Specified, so the two properties must be renamed together.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ZonePEBSpecified() As Boolean
        Get
            Return Me.zonePEBFieldSpecified
        End Get
        Set
            Me.zonePEBFieldSpecified = Value
        End Set
    End Property
    
    Public Property Argiles() As DossierDeDiagnosticsDiagnosticsEtatsDesRisquesArgiles
        Get
            Return Me.argilesField
        End Get
        Set
            Me.argilesField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Must be set to True alongside Argiles, or the serializer omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ArgilesSpecified() As Boolean
        Get
            Return Me.argilesFieldSpecified
        End Get
        Set
            Me.argilesFieldSpecified = Value
        End Set
    End Property
    
    Public Property SinistreIndemnise() As Boolean
        Get
            Return Me.sinistreIndemniseField
        End Get
        Set
            Me.sinistreIndemniseField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Found by name like the other flags. Clearing it suppresses SinistreIndemnise even when its
    ''' value is True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SinistreIndemniseSpecified() As Boolean
        Get
            Return Me.sinistreIndemniseFieldSpecified
        End Get
        Set
            Me.sinistreIndemniseFieldSpecified = Value
        End Set
    End Property
End Class
