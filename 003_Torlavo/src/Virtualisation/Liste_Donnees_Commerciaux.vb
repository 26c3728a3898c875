' Keeps id and name pairs as C_Donnees_Commerciaux in one shared list held by
' Liste_Donnees_Commerciaux. Reading Donnees_Commerciaux creates the list if absent, while
' Donnees_Commerciaux_SansCreation reads the field as it is and so can return Nothing.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_Donnees_Commerciaux

        Public Property id As String
        Public Property commerciaux As String
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Both values are stored unchanged; no check is made on empty or Nothing arguments.
        ''' </summary>
        Public Sub New(ByVal __id As String, ByVal __commerciaux As String)

            id = __id
            commerciaux = __commerciaux

        End Sub

    End Class

    Friend Class Liste_Donnees_Commerciaux
        Private Shared _Donnees_Commerciaux As List(Of C_Donnees_Commerciaux)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Replaces the held list with a new empty one; earlier entries are lost to anyone reading
        ''' through the shared properties afterwards.
        ''' </summary>
        Public Shared Sub Creer_Donnees_Commerciaux()

            _Donnees_Commerciaux = New List(Of C_Donnees_Commerciaux)

        End Sub

        Public Shared Property Donnees_Commerciaux As List(Of C_Donnees_Commerciaux)
            Get
                If _Donnees_Commerciaux Is Nothing Then
                    Creer_Donnees_Commerciaux()
                End If
                Return _Donnees_Commerciaux
            End Get
            Set(ByVal value As List(Of C_Donnees_Commerciaux))
                _Donnees_Commerciaux = value
            End Set
        End Property

        Public Shared Property Donnees_Commerciaux_SansCreation As List(Of C_Donnees_Commerciaux)
            Get
                Return _Donnees_Commerciaux
            End Get
            Set(ByVal value As List(Of C_Donnees_Commerciaux))
                _Donnees_Commerciaux = value
            End Set
        End Property

    End Class

End Namespace
