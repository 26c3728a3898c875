' Holds one operator's identity and certification details as a flat set of string properties with
' no behaviour, so any parsing, conversion or checking of these values is left to the code that
' fills or reads an instance. Every property starts as Nothing, which lets a reader tell a value
' never assigned from one set to an empty string. Apart from the General block and the ADEME pair,
' the properties form eight groups that each repeat the same five suffixes, so a new group needs
' all five to match the rest.
Namespace Param
Friend Class C_ImportExport_Diagnostiqueurs
    Public Property General_Nom_Entreprise As String = Nothing
    Public Property General_Operateur_Nom As String = Nothing
    Public Property General_Operateur_NomFamille As String = Nothing
    ''' <summary>
    ''' NomPrenom sits beside Nom and NomFamille as its own string, and nothing here derives one
    ''' from the others, so each must be set separately.
    ''' </summary>
    Public Property General_Operateur_NomPrenom As String = Nothing
    Public Property General_Operateur_Genre As String = Nothing
    Public Property General_Operateur_Initiales As String = Nothing
    Public Property General_Operateur_Tel As String = Nothing
    Public Property General_Operateur_Photo As String = Nothing
    Public Property General_Operateur_Signature As String = Nothing
    Public Property General_Operateur_CertifPDF As String = Nothing

    Public Property Ami_Certificateur As String = Nothing
    Public Property Ami_CertifNumero As String = Nothing
    ''' <summary>
    ''' Start and end values in every group are plain strings, not dates, so this class enforces no
    ''' format and no Debut-before-Fin order.
    ''' </summary>
    Public Property Ami_CertifDebut As String = Nothing
    Public Property Ami_CertifFin As String = Nothing
    Public Property Ami_CertifPDF As String = Nothing

    Public Property CREP_Certificateur As String = Nothing
    Public Property CREP_CertifNumero As String = Nothing
    Public Property CREP_CertifDebut As String = Nothing
    Public Property CREP_CertifFin As String = Nothing
    Public Property CREP_CertifPDF As String = Nothing

    Public Property Term_Certificateur As String = Nothing
    Public Property Term_CertifNumero As String = Nothing
    Public Property Term_CertifDebut As String = Nothing
    Public Property Term_CertifFin As String = Nothing
    Public Property Term_CertifPDF As String = Nothing

    Public Property DPE_Certificateur As String = Nothing
    Public Property DPE_CertifNumero As String = Nothing
    Public Property DPE_CertifDebut As String = Nothing
    Public Property DPE_CertifFin As String = Nothing
    Public Property DPE_CertifPDF As String = Nothing

    Public Property GAZ_Certificateur As String = Nothing
    Public Property GAZ_CertifNumero As String = Nothing
    Public Property GAZ_CertifDebut As String = Nothing
    Public Property GAZ_CertifFin As String = Nothing
    Public Property GAZ_CertifPDF As String = Nothing

    Public Property Elec_Certificateur As String = Nothing
    Public Property Elec_CertifNumero As String = Nothing
    Public Property Elec_CertifDebut As String = Nothing
    Public Property Elec_CertifFin As String = Nothing
    Public Property Elec_CertifPDF As String = Nothing

    ''' <summary>
    ''' Unlike the certification groups, this prefix has only two members and no certificate fields.
    ''' </summary>
    Public Property ADEME_Login As String = Nothing
    Public Property ADEME_Mdp As String = Nothing

    Public Property DPE_SansMention_Certificateur As String = Nothing
    Public Property DPE_SansMention_CertifNumero As String = Nothing
    Public Property DPE_SansMention_CertifDebut As String = Nothing
    Public Property DPE_SansMention_CertifFin As String = Nothing
    Public Property DPE_SansMention_CertifPDF As String = Nothing

    Public Property Audit_Certificateur As String = Nothing
    Public Property Audit_CertifNumero As String = Nothing
    Public Property Audit_CertifDebut As String = Nothing
    Public Property Audit_CertifFin As String = Nothing
    Public Property Audit_CertifPDF As String = Nothing
End Class

End Namespace
