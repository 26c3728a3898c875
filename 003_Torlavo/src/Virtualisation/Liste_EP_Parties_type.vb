' Manages a static list of C_EP_Parties_type records, each a reference and a name, shared by every
' caller. Access goes through EP_Parties_type, which creates the list when the field is Nothing,
' or through EP_Parties_type_SansCreation, which never does.
Namespace Virtualisation


    Friend Class Liste_EP_Parties_type

#Region "Allocation de la Collection EP_Parties_type"

        Private Shared _EP_Parties_type As List(Of C_EP_Parties_type)
        Public Shared Sub Creer_EP_Parties_type()
            EP_Parties_type = New List(Of C_EP_Parties_type)
        End Sub

        ''' <summary>
        ''' Assigning Nothing here makes the next read build a new empty list.
        ''' </summary>
        Public Shared Property EP_Parties_type() As List(Of C_EP_Parties_type)
            Get
                If _EP_Parties_type Is Nothing Then
                    Try
                        Creer_EP_Parties_type()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Parties_type
            End Get
            Set(ByVal value As List(Of C_EP_Parties_type))
                _EP_Parties_type = value
            End Set
        End Property

        ''' <summary>
        ''' Shows whether the list exists yet: a read returns Nothing until something creates or
        ''' sets it.
        ''' </summary>
        Public Shared Property EP_Parties_type_SansCreation() As List(Of C_EP_Parties_type)
            Get
                Return _EP_Parties_type
            End Get
            Set(ByVal value As List(Of C_EP_Parties_type))
                _EP_Parties_type = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Parties_type"

    Friend Class C_EP_Parties_type
        Public Property ref_parties As String
        Public Property NomParties As String

        Sub New()

        End Sub

        Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
            ref_parties = __ref_parties
            NomParties = __NomParties
        End Sub
    End Class

#End Region

End Namespace
