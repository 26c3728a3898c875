' Holds one program-wide list of C_EP_Pb_rencontres entries, a reference and a name each. The list
' is stored in a shared field. EP_Pb_rencontres fills that field with an empty list on first read,
' and EP_Pb_rencontres_SansCreation reads and writes the field directly.
Namespace Virtualisation


    Friend Class Liste_EP_Pb_rencontres

#Region "Allocation de la Collection EP_Pb_rencontres"

        Private Shared _EP_Pb_rencontres As List(Of C_EP_Pb_rencontres)
        Public Shared Sub Creer_EP_Pb_rencontres()
            ' Calling this again clears the list for everyone, since it always assigns a new empty
            ' one.
            EP_Pb_rencontres = New List(Of C_EP_Pb_rencontres)
        End Sub

        Public Shared Property EP_Pb_rencontres() As List(Of C_EP_Pb_rencontres)
            Get
                If _EP_Pb_rencontres Is Nothing Then
                    Try
                        Creer_EP_Pb_rencontres()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Pb_rencontres
            End Get
            Set(ByVal value As List(Of C_EP_Pb_rencontres))
                _EP_Pb_rencontres = value
            End Set
        End Property

        Public Shared Property EP_Pb_rencontres_SansCreation() As List(Of C_EP_Pb_rencontres)
            Get
                Return _EP_Pb_rencontres
            End Get
            Set(ByVal value As List(Of C_EP_Pb_rencontres))
                _EP_Pb_rencontres = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Pb_rencontres"

    Friend Class C_EP_Pb_rencontres
        Public Property ref_parties As String
        Public Property NomParties As String

        Sub New()

        End Sub

        ''' <summary>
        ''' Stores the reference and name unchanged; either may be Nothing.
        ''' </summary>
        Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
            ref_parties = __ref_parties
            NomParties = __NomParties
        End Sub
    End Class

#End Region

End Namespace
