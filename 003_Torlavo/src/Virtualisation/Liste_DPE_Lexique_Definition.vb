' Shares one List of C_DPE_Lexique_Definition. The main property calls
' Creer_Liste_DPE_Lexique_Definition while the field is Nothing, and the _SansCreation property
' reads and writes the field directly.
Namespace Virtualisation
Friend Class Liste_DPE_Lexique_Definition

    Private Shared _DPE_Lexique_Definition As List(Of C_DPE_Lexique_Definition)


    Public Shared Sub Creer_Liste_DPE_Lexique_Definition()

    End Sub

    Public Shared Property DPE_Lexique_Definition As List(Of C_DPE_Lexique_Definition)
        Get
            If _DPE_Lexique_Definition Is Nothing Then
                Creer_Liste_DPE_Lexique_Definition()
            End If
            Return _DPE_Lexique_Definition
        End Get

        Set(ByVal value As List(Of C_DPE_Lexique_Definition))
            _DPE_Lexique_Definition = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Nothing here makes the next read of DPE_Lexique_Definition run the creation
    ''' routine again.
    ''' </summary>
    Public Shared Property DPE_Lexique_Definition_SansCreation As List(Of C_DPE_Lexique_Definition)
        Get
            Return _DPE_Lexique_Definition
        End Get
        Set(ByVal value As List(Of C_DPE_Lexique_Definition))
            _DPE_Lexique_Definition = value
        End Set
    End Property

End Class
End Namespace
