' Holds the TermitesRequisFourni block for XmlSerializer: a conclusion, a mandatory presence flag
' and an optional attestation date. The date is written only when its Specified flag says so.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsTermitesRequisFourni
    
    Inherits Object
    
    Private conclusionField As String
    
    ''' <summary>
    ''' Always serialized, and it defaults to False when absent on input, so a missing element reads
    ''' as an explicit false.
    ''' </summary>
    Private presenceField As Boolean
    
    Private dateAttestationDiagnosticField As Date
    
    Private dateAttestationDiagnosticFieldSpecified As Boolean
    
    Public Property Conclusion() As String
        Get
            Return Me.conclusionField
        End Get
        Set
            Me.conclusionField = Value
        End Set
    End Property
    
    Public Property Presence() As Boolean
        Get
            Return Me.presenceField
        End Get
        Set
            Me.presenceField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as xs:date, so only the day part is kept.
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
    
    ''' <summary>
    ''' The serializer sets this on reading a date element and checks it before writing. Assigning a
    ''' date without raising it leaves the date out of the output.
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
