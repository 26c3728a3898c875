' Shares one List of C_DPE_Composants_Titres through two properties over the same shared field.
' DPE_Composants_Titres runs the creation routine while the field is Nothing, and
' DPE_Composants_Titres_SansCreation never does.
Namespace Virtualisation
Friend Class Liste_DPE_Composants_Titres

    Private Shared _DPE_Composants_Titres As List(Of C_DPE_Composants_Titres)


    Public Shared Sub Creer_Liste_DPE_Composants_Titres()

    End Sub


    Public Shared Property DPE_Composants_Titres As List(Of C_DPE_Composants_Titres)
        Get
            If _DPE_Composants_Titres Is Nothing Then
                Creer_Liste_DPE_Composants_Titres()
            End If
            Return _DPE_Composants_Titres
        End Get

        Set(ByVal value As List(Of C_DPE_Composants_Titres))
            _DPE_Composants_Titres = value
        End Set
    End Property
    ''' <summary>
    ''' Lets callers test for Nothing or swap the list without triggering creation.
    ''' </summary>
    Public Shared Property DPE_Composants_Titres_SansCreation As List(Of C_DPE_Composants_Titres)
        Get
            Return _DPE_Composants_Titres
        End Get
        Set(ByVal value As List(Of C_DPE_Composants_Titres))
            _DPE_Composants_Titres = value
        End Set
    End Property

End Class
End Namespace
