' Keeps a shared list of nine default colours, built by Creer_Liste_General_Couleur on the first
' read of General_Couleur. Each entry pairs an uppercased reference with an uppercased colour
' name. General_Couleur_SansCreation shares the backing field but never seeds it, and both setters
' replace the list outright.
Namespace Virtualisation
Class Liste_General_Couleurs

    Shared Sub New()

    End Sub
    Public Shared Sub Creer_Liste_General_Couleur()


        Dim temp As C_General_Couleurs

        ' Clearing first means a direct call restores exactly the nine defaults, dropping anything
        ' callers added.
        General_Couleur.Clear()

        temp = New C_General_Couleurs(UCase("1_001_General_Couleurs_6452"), UCase("Authentique vieille église blanche"))
        General_Couleur.Add(temp)

        temp = New C_General_Couleurs(UCase("1_002_General_Couleurs_4077"), UCase("Antique vieille église noire"))
        General_Couleur.Add(temp)

        temp = New C_General_Couleurs(UCase("1_003_General_Couleurs_7584"), UCase("Antique vieille église rouge"))
        General_Couleur.Add(temp)

        temp = New C_General_Couleurs(UCase("1_004_General_Couleurs_2117"), UCase("Antique vieille église verte"))
        General_Couleur.Add(temp)

        temp = New C_General_Couleurs(UCase("1_005_General_Couleurs_9845"), UCase("Antique vieille église bleu"))
        General_Couleur.Add(temp)

        ' This name equals that of entry 004, and entry 007's name equals 005's, so only RefLieux
        ' tells these entries apart.
        temp = New C_General_Couleurs(UCase("1_006_General_Couleurs_7818"), UCase("Antique vieille église verte"))
        General_Couleur.Add(temp)


        temp = New C_General_Couleurs(UCase("1_007_General_Couleurs_8315"), UCase("Antique vieille église bleu"))
        General_Couleur.Add(temp)

        ' UCase turns these into BORDEAUX and VERT; the accented names above likewise become
        ' uppercase with their accents kept, as in ÉGLISE.
        temp = New C_General_Couleurs(UCase("1_008_General_Couleurs_5224"), UCase("bordeaux"))
        General_Couleur.Add(temp)


        temp = New C_General_Couleurs(UCase("1_009_General_Couleurs_8598"), UCase("vert"))
        General_Couleur.Add(temp)


    End Sub

    Private Shared _General_Couleurs As List(Of C_General_Couleurs)

    Public Shared Property General_Couleur() As List(Of C_General_Couleurs)
        Get
            ' The new list must be assigned before the builder is called, since the builder reads
            ' General_Couleur again and would otherwise re-enter this branch.
            If _General_Couleurs Is Nothing Then
                _General_Couleurs = New List(Of C_General_Couleurs)
                Creer_Liste_General_Couleur()
            End If
            Return _General_Couleurs
        End Get
        Set(ByVal value As List(Of C_General_Couleurs))
            _General_Couleurs = value
        End Set
    End Property

    Public Shared Property General_Couleur_SansCreation() As List(Of C_General_Couleurs)
        Get
            If _General_Couleurs Is Nothing Then
                _General_Couleurs = New List(Of C_General_Couleurs)
            End If
            Return _General_Couleurs
        End Get
        Set(ByVal value As List(Of C_General_Couleurs))
            _General_Couleurs = value
        End Set
    End Property

End Class
End Namespace
