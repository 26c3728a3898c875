Namespace Torlavo.Mise_a_jour
Module Mdl_Fontion_MAJ

    Public Sub CreerRepertoires()
    End Sub

    ''' <summary>
    ''' Permet de verifier l existence d'une mise jour 
    ''' </summary>
    Public Function Version_verif(_presence_tread As Boolean, ByVal Type_de_Test As String) As Boolean

        ' Always returns True; neither _presence_tread nor Type_de_Test is read.
        Return True

    End Function


    ''' <summary>
    ''' Verifier une version du fichier en particulier 
    ''' </summary>
    ''' <param name="code_maj">Code de la version à verifier</param>
    Public Function Version_verif_tr(ByVal code_maj As String) As Boolean

        ' Always returns True; code_maj is not read.
        Return True

    End Function

    Public Sub VerifierDerniereMajAutorisee()
    End Sub

    Public Sub CacheDesModeles()
    End Sub


End Module
End Namespace
