' The sections of DossierDeDiagnosticsDiagnostics and parts of the survey records. Each survey with
' a *RequisFourni record is shaped as DPE and Plomb are (007's XML_Ralbenex.cs): the section holds a
' Requis element, which holds either Fourni (the record) or NonFourni (the reason it is missing).
' Classes whose members no code names are empty.
<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsDPE
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsDPERequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsDPERequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsDPERequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsDPERequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsDPERequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsPlomb
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsPlombRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsPlombRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsPlombRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsPlombRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsPlombRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAmiante
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsAmianteRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAmianteRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsAmianteRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsAmianteRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAmianteRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsTermites
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsTermitesRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsTermitesRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsTermitesRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsTermitesRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsTermitesRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatParasitaire
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsEtatParasitaireRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatParasitaireRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsEtatParasitaireRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsEtatParasitaireRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatParasitaireRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsMerules
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsMerulesRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsMerulesRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsMerulesRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsMerulesRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsMerulesRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsElectricite
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsElectriciteRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsElectriciteRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsElectriciteRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsElectriciteRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsElectriciteRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsGaz
    <System.Xml.Serialization.XmlElement("Requis")>
    Public Property Item As DossierDeDiagnosticsDiagnosticsGazRequis
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsGazRequis
    <System.Xml.Serialization.XmlElement("Fourni", GetType(DossierDeDiagnosticsDiagnosticsGazRequisFourni)),
     System.Xml.Serialization.XmlElement("NonFourni", GetType(DossierDeDiagnosticsDiagnosticsGazRequisNonFourni))>
    Public Property Item As Object
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsGazRequisNonFourni
    Public Property Motif As String
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatRisquesPollutionDesSols
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsSuperficieLoiCarrez
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsSurfaceHabitable
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAssainissementCollectifRaccordementControle
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRNaturel
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRMinier
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatsDesRisquesPPRTechnologique
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatsDesRisquesRisqueZoneSismique
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsEtatsDesRisquesRisqueRadon
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmianteListe
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmianteResultatGrilleEvaluation
End Class

<System.Serializable(), System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Class DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmiante
    <System.Xml.Serialization.XmlElement("MateriauxAmiante")>
    Public Property MateriauxAmiante As DossierDeDiagnosticsDiagnosticsAmianteRequisFourniListeMateriauxAmianteMateriauxAmiante()
End Class

''' <summary>The energy and climate classes of a DPE label.</summary>
Public Enum EtiquetteDPE
    A
    B
    C
    D
    E
    F
    G
End Enum

''' <summary>The zones of a noise exposure plan (plan d'exposition au bruit).</summary>
<System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Enum DossierDeDiagnosticsDiagnosticsEtatsDesRisquesZonePEB
    A
    B
    C
    D
End Enum

''' <summary>The clay shrink-swell hazard levels.</summary>
<System.Xml.Serialization.XmlType(AnonymousType:=True)>
Public Enum DossierDeDiagnosticsDiagnosticsEtatsDesRisquesArgiles
    Nul
    Faible
    Moyen
    Fort
End Enum
