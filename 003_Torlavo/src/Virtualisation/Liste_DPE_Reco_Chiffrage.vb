' Keeps one shared List of C_DPE_Reco_Chiffrage. Reads through DPE_Reco_Chiffrage run
' Creer_Liste_DPE_Reco_Chiffrage while the field is Nothing, whereas
' DPE_Reco_Chiffrage_SansCreation never does.
Namespace Virtualisation
Friend Class Liste_DPE_Reco_Chiffrage

    Private Shared _DPE_Reco_Chiffrage As List(Of C_DPE_Reco_Chiffrage)


    Public Shared Sub Creer_Liste_DPE_Reco_Chiffrage()

    End Sub


    Public Shared Property DPE_Reco_Chiffrage As List(Of C_DPE_Reco_Chiffrage)
        Get
            If _DPE_Reco_Chiffrage Is Nothing Then
                Creer_Liste_DPE_Reco_Chiffrage()
            End If
            Return _DPE_Reco_Chiffrage
        End Get

        Set(ByVal value As List(Of C_DPE_Reco_Chiffrage))
            _DPE_Reco_Chiffrage = value
        End Set
    End Property
    ''' <summary>
    ''' Useful for checking whether a list exists yet, since reading here never starts creation.
    ''' </summary>
    Public Shared Property DPE_Reco_Chiffrage_SansCreation As List(Of C_DPE_Reco_Chiffrage)
        Get
            Return _DPE_Reco_Chiffrage
        End Get
        Set(ByVal value As List(Of C_DPE_Reco_Chiffrage))
            _DPE_Reco_Chiffrage = value
        End Set
    End Property

End Class
End Namespace
