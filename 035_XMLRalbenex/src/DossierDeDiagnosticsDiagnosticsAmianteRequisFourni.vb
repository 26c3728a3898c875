' Two XmlSerializer-bound data classes carry the Amiante block of a diagnostics dossier. The first
' holds a presence flag, a conclusion, an optional attestation date and a nested
' ListeMateriauxAmiante object. The second holds one material's location strings plus two nested
' objects. No property validates or derives anything: reading XML fills the backing fields, and
' writing XML reads them back. The attestation date travels with a companion Specified flag that
' the serializer consults, so a caller that assigns the date must also raise that flag.
Option Strict Off
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsAmianteRequisFourni
    
    Inherits Object
    
    ''' <summary>
    ''' Presence is a plain Boolean with no Specified companion, so it is always written, and it
    ''' reads as False when the input lacks the element. An absent element and an explicit false
    ''' therefore look the same afterwards.
    ''' </summary>
    Private presenceField As Boolean
    
    ''' <summary>
    ''' Starts as Nothing, and the serializer writes no element while it stays so. An empty string
    ''' instead produces an empty element.
    ''' </summary>
    Private conclusionField As String
    
    ''' <summary>
    ''' Holds Date.MinValue until assigned. That default only reaches the XML if the Specified flag
    ''' below is True.
    ''' </summary>
    Private dateAttestationDiagnosticField As Date
    
    ''' <summary>
    ''' Backs DateAttestationDiagnosticSpecified. The serializer sets it to True when it reads the
    ''' date element and checks it before writing one, so leaving it False drops the date from the
    ''' output even after a real date was assigned.
    ''' </summary>
    Private dateAttestationDiagnosticFieldSpecified As Boolean
    
    Private listeMateriauxAmianteField As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmiante
    
    Public Property Presence() As Boolean
        Get
            Return Me.presenceField
        End Get
        Set
            Me.presenceField = Value
        End Set
    End Property
    
    Public Property Conclusion() As String
        Get
            Return Me.conclusionField
        End Get
        Set
            Me.conclusionField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date maps the value to xs:date. Only the day part is written, so a time of day
    ''' comes back as midnight after a round trip.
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
    ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with
    ''' DateAttestationDiagnostic purely by name, so renaming either property silently breaks the
    ''' pairing.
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
    
    Public Property ListeMateriauxAmiante() As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmiante
        Get
            Return Me.listeMateriauxAmianteField
        End Get
        Set
            Me.listeMateriauxAmianteField = Value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Partial Public Class DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmiante
    
    Inherits Object
    
    ''' <summary>
    ''' Every String field of a material entry starts as Nothing and is omitted from the output
    ''' while it stays so. None is checked against allowed values here, so any text read from XML is
    ''' accepted as is.
    ''' </summary>
    Private pieceField As String
    
    Private qualitePieceField As String
    
    Private listeField As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmianteListe
    
    Private partieStructureField As String
    
    Private composantConstructionField As String
    
    Private partieComposantField As String
    
    Private resultatGrilleEvaluationField As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmianteResultatGrilleEvaluation
    
    Public Property Piece() As String
        Get
            Return Me.pieceField
        End Get
        Set
            Me.pieceField = Value
        End Set
    End Property
    
    Public Property QualitePiece() As String
        Get
            Return Me.qualitePieceField
        End Get
        Set
            Me.qualitePieceField = Value
        End Set
    End Property
    
    Public Property Liste() As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmianteListe
        Get
            Return Me.listeField
        End Get
        Set
            Me.listeField = Value
        End Set
    End Property
    
    Public Property PartieStructure() As String
        Get
            Return Me.partieStructureField
        End Get
        Set
            Me.partieStructureField = Value
        End Set
    End Property
    
    Public Property ComposantConstruction() As String
        Get
            Return Me.composantConstructionField
        End Get
        Set
            Me.composantConstructionField = Value
        End Set
    End Property
    
    Public Property PartieComposant() As String
        Get
            Return Me.partieComposantField
        End Get
        Set
            Me.partieComposantField = Value
        End Set
    End Property
    
    Public Property ResultatGrilleEvaluation() As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmianteResultatGrilleEvaluation
        Get
            Return Me.resultatGrilleEvaluationField
        End Get
        Set
            Me.resultatGrilleEvaluationField = Value
        End Set
    End Property
End Class
