' Holds the ElectriciteRequisFourni block for XmlSerializer: a conclusion string, a mandatory
' presence flag and an attestation date guarded by a Specified flag. Getters and setters only
' store and return their fields.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsElectriciteRequisFourni
    
    Inherits Object
    
    Private conclusionField As String
    
    ''' <summary>
    ''' Always serialized because it has no Specified companion. An input without the element leaves
    ''' it False, which cannot be told apart from an explicit false.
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
    ''' xs:date keeps the day only, so any time of day set here is lost once the object goes through
    ''' XML.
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
    ''' Must be raised together with DateAttestationDiagnostic for the date to be written.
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
