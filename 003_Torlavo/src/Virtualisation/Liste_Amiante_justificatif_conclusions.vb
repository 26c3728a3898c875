' Keeps one shared list of C_Amiante_justificatif_conclusions for the whole program. The field
' starts as Nothing, so Creer_Liste_Amiante_justificatif_conclusions must run before callers use
' list members through either property. Running it again drops every existing entry.
Namespace Virtualisation
    Friend Class Liste_Amiante_justificatif_conclusions
        Private Shared _Amiante_justificatif_conclusions As List(Of C_Amiante_justificatif_conclusions)

        Public Shared Sub Creer_Liste_Amiante_justificatif_conclusions()
            _Amiante_justificatif_conclusions = New List(Of C_Amiante_justificatif_conclusions)
        End Sub
        Public Shared Property Amiante_justificatif_conclusions As List(Of C_Amiante_justificatif_conclusions)
            Get
                Return _Amiante_justificatif_conclusions
            End Get
            Set(ByVal value As List(Of C_Amiante_justificatif_conclusions))
                _Amiante_justificatif_conclusions = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the same list as Amiante_justificatif_conclusions, but its setter is empty, so
        ''' any assignment through it is ignored.
        ''' </summary>
        Public Shared Property Amiante_justificatif_conclusions_SansCreation As List(Of C_Amiante_justificatif_conclusions)
            Get
                Return _Amiante_justificatif_conclusions
            End Get
            Set(value As List(Of C_Amiante_justificatif_conclusions))

            End Set
        End Property
    End Class
End Namespace
