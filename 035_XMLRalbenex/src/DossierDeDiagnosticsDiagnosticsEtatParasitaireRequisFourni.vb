' Holds the EtatParasitaireRequisFourni block for XmlSerializer: a conclusion, a mandatory
' presence flag and an optional attestation date. The date is emitted only while its Specified
' flag is True, and nothing in the class links the date to the other members.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsEtatParasitaireRequisFourni
    
    Inherits Object
    
    Private conclusionField As String
    
    ''' <summary>
    ''' No Specified flag, so it is always written. A missing element on input leaves the default
    ''' False.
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
    ''' Serialized as xs:date, so any time of day is discarded on output.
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
    ''' The serializer sets this when it reads the date and checks it before writing one. The
    ''' pairing relies on the property name.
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
