' Keeps one shared list of C_EP_Incdices_Force items for the whole program. EP_Incdices_Force
' creates it on first read, and either property can replace it.
Namespace Virtualisation


    Friend Class Liste_EP_Incdices_Force

#Region "Allocation de la Collection EP_Incdices_Force"

        Private Shared _EP_Incdices_Force As List(Of C_EP_Incdices_Force)
        ''' <summary>
        ''' Always installs a new empty list through the property setter, so calling it after items
        ''' were added discards them for every caller.
        ''' </summary>
        Public Shared Sub Creer_EP_Incdices_Force()
            EP_Incdices_Force = New List(Of C_EP_Incdices_Force)
        End Sub

        Public Shared Property EP_Incdices_Force() As List(Of C_EP_Incdices_Force)
            Get
                If _EP_Incdices_Force Is Nothing Then
                    Try
                        Creer_EP_Incdices_Force()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Incdices_Force
            End Get
            Set(ByVal value As List(Of C_EP_Incdices_Force))
                _EP_Incdices_Force = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the same field without creating it, so it yields Nothing until the list has been
        ''' created or assigned.
        ''' </summary>
        Public Shared Property EP_Incdices_Force_SansCreation() As List(Of C_EP_Incdices_Force)
            Get
                Return _EP_Incdices_Force
            End Get
            Set(ByVal value As List(Of C_EP_Incdices_Force))
                _EP_Incdices_Force = value
            End Set
        End Property

#End Region


    End Class

End Namespace
