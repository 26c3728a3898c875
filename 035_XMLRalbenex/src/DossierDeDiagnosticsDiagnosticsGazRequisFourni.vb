' Holds the GazRequisFourni block for XmlSerializer: a conclusion string, two mandatory Boolean
' flags Presence and PresenceDGI, and an optional attestation date. The date is emitted only while
' its Specified flag is True.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsGazRequisFourni
    
    Inherits Object
    
    Private conclusionField As String
    
    ''' <summary>
    ''' Presence and PresenceDGI are independent, and neither has a Specified companion. Both are
    ''' always written, both read as False when missing from the input, and no rule here links one
    ''' to the other.
    ''' </summary>
    Private presenceField As Boolean
    
    Private presenceDGIField As Boolean
    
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
    
    Public Property PresenceDGI() As Boolean
        Get
            Return Me.presenceDGIField
        End Get
        Set
            Me.presenceDGIField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Serialized as xs:date, so a time of day is dropped and reads back as midnight.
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
    ''' Must be raised after assigning the date, or the element is skipped. The serializer sets it
    ''' to True when the element is read.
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
