' Stores one shared List of C_DPE_Dimentions_Menuiseries behind two properties that read and write
' the same field.
Namespace Virtualisation
Friend Class Liste_DPE_Dimentions_Menuiseries

    Private Shared _DPE_Dimentions_Menuiseries As List(Of C_DPE_Dimentions_Menuiseries)


    Public Shared Sub Creer_Liste_DPE_Dimentions_Menuiseries()

    End Sub


    ''' <summary>
    ''' Creation is tried only while the field is Nothing. Once a list is assigned, every read
    ''' returns that same instance, so edits to it are seen by all callers.
    ''' </summary>
    Public Shared Property DPE_Dimentions_Menuiseries As List(Of C_DPE_Dimentions_Menuiseries)
        Get
            If _DPE_Dimentions_Menuiseries Is Nothing Then
                Creer_Liste_DPE_Dimentions_Menuiseries()
            End If
            Return _DPE_Dimentions_Menuiseries
        End Get

        Set(ByVal value As List(Of C_DPE_Dimentions_Menuiseries))
            _DPE_Dimentions_Menuiseries = value
        End Set
    End Property
    Public Shared Property DPE_Dimentions_Menuiseries_SansCreation As List(Of C_DPE_Dimentions_Menuiseries)
        Get
            Return _DPE_Dimentions_Menuiseries
        End Get
        Set(ByVal value As List(Of C_DPE_Dimentions_Menuiseries))
            _DPE_Dimentions_Menuiseries = value
        End Set
    End Property

End Class
End Namespace
