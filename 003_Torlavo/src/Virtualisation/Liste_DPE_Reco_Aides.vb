' Holds one shared List of C_DPE_Reco_Aides behind two properties over a single field, and only
' one of them calls the creation routine.
Namespace Virtualisation
Friend Class Liste_DPE_Reco_Aides

    Private Shared _DPE_Reco_Aides As List(Of C_DPE_Reco_Aides)


    Public Shared Sub Creer_Liste_DPE_Reco_Aides()

    End Sub


    ''' <summary>
    ''' Returns the stored list itself, so items that one caller adds or removes are seen by every
    ''' other caller.
    ''' </summary>
    Public Shared Property DPE_Reco_Aides As List(Of C_DPE_Reco_Aides)
        Get
            If _DPE_Reco_Aides Is Nothing Then
                Creer_Liste_DPE_Reco_Aides()
            End If
            Return _DPE_Reco_Aides
        End Get

        Set(ByVal value As List(Of C_DPE_Reco_Aides))
            _DPE_Reco_Aides = value
        End Set
    End Property
    Public Shared Property DPE_Reco_Aides_SansCreation As List(Of C_DPE_Reco_Aides)
        Get
            Return _DPE_Reco_Aides
        End Get
        Set(ByVal value As List(Of C_DPE_Reco_Aides))
            _DPE_Reco_Aides = value
        End Set
    End Property

End Class
End Namespace
