' Provides one shared, lazily created list of C_EP_Objets_de_l_inspection records, each holding a
' reference and a name. Callers normally read EP_Objets_de_l_inspection, which builds an empty
' list the first time the field is Nothing. The _SansCreation variant reads or writes the same
' field with no creation, so it can be used to test whether the list exists yet.
Namespace Virtualisation


    Friend Class Liste_EP_Objets_de_l_inspection

#Region "Allocation de la Collection EP_Objets_de_l_inspection"

        Private Shared _EP_Objets_de_l_inspection As List(Of C_EP_Objets_de_l_inspection)
        ''' <summary>
        ''' Replaces the field with a fresh empty list via the setter, even if a list already
        ''' exists.
        ''' </summary>
        Public Shared Sub Creer_EP_Objets_de_l_inspection()
            EP_Objets_de_l_inspection = New List(Of C_EP_Objets_de_l_inspection)
        End Sub

        Public Shared Property EP_Objets_de_l_inspection() As List(Of C_EP_Objets_de_l_inspection)
            Get
                If _EP_Objets_de_l_inspection Is Nothing Then
                    Try
                        Creer_EP_Objets_de_l_inspection()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Objets_de_l_inspection
            End Get
            Set(ByVal value As List(Of C_EP_Objets_de_l_inspection))
                _EP_Objets_de_l_inspection = value
            End Set
        End Property

        Public Shared Property EP_Objets_de_l_inspection_SansCreation() As List(Of C_EP_Objets_de_l_inspection)
            Get
                Return _EP_Objets_de_l_inspection
            End Get
            Set(ByVal value As List(Of C_EP_Objets_de_l_inspection))
                _EP_Objets_de_l_inspection = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Objets_de_l_inspection"

    Friend Class C_EP_Objets_de_l_inspection
        Public Property ref_parties As String
        Public Property NomParties As String

        Sub New()

        End Sub

        ''' <summary>
        ''' Copies the two strings as given, with no trimming or tab handling.
        ''' </summary>
        Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
            ref_parties = __ref_parties
            NomParties = __NomParties
        End Sub
    End Class

#End Region

End Namespace
