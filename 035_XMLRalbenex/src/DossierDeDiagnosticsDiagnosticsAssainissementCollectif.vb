' Holds the AssainissementCollectif block of a diagnostics dossier for XmlSerializer: a nested
' RaccordementControle object and two optional xs:date values. Each date has its own Specified
' flag, and the two pairs are independent, so either date can appear in the XML without the other.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsAssainissementCollectif
    
    Inherits Object
    
    Private raccordementControleField As DossierDeDiagnosticsDiagnosticsAssainissementCollectifRaccordementControle
    
    ''' <summary>
    ''' Both dates start at Date.MinValue. While DateDuControleSpecified is False, the control date
    ''' is left out of the XML whatever value it holds.
    ''' </summary>
    Private dateDuControleField As Date
    
    Private dateDuControleFieldSpecified As Boolean
    
    Private dateAttestationDiagnosticField As Date
    
    Private dateAttestationDiagnosticFieldSpecified As Boolean
    
    Public Property RaccordementControle() As DossierDeDiagnosticsDiagnosticsAssainissementCollectifRaccordementControle
        Get
            Return Me.raccordementControleField
        End Get
        Set
            Me.raccordementControleField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as xs:date, so the time of day is dropped and the value reads back at midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property DateDuControle() As Date
        Get
            Return Me.dateDuControleField
        End Get
        Set
            Me.dateDuControleField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Set this to True after assigning DateDuControle, or the serializer skips the element. On
    ''' reading, it becomes True only when the element was present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DateDuControleSpecified() As Boolean
        Get
            Return Me.dateDuControleFieldSpecified
        End Get
        Set
            Me.dateDuControleFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property DateAttestationDiagnostic() As Date
        Get
            Return Me.dateAttestationDiagnosticField
        End Get
        Set
            Me.dateAttestationDiagnosticField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Guards DateAttestationDiagnostic in the same way, independently of the control date's flag.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DateAttestationDiagnosticSpecified() As Boolean
        Get
            Return Me.dateAttestationDiagnosticFieldSpecified
        End Get
        Set
            Me.dateAttestationDiagnosticFieldSpecified = Value
        End Set
    End Property
End Class
