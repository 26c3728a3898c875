' Keeps one process-wide list of C_CREP_Consta_Divers in a shared field that callers reach only
' through the shared members, since instances hold no state. The main property creates the list
' the first time it is read, while the SansCreation variant gives back the field as it stands.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class Liste_CREP_Consta_Divers
        Private Shared _CREP_Consta_Divers As List(Of C_CREP_Consta_Divers)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Replaces whatever list is held with a new empty one, so calling it again discards the
        ''' entries added so far.
        ''' </summary>
        Public Shared Sub Creer_CREP_Consta_Divers()

            _CREP_Consta_Divers = New List(Of C_CREP_Consta_Divers)

        End Sub

        Public Shared Property CREP_Consta_Divers As List(Of C_CREP_Consta_Divers)
            Get
                If _CREP_Consta_Divers Is Nothing Then
                    Creer_CREP_Consta_Divers()
                End If
                Return _CREP_Consta_Divers
            End Get
            Set(ByVal value As List(Of C_CREP_Consta_Divers))
                _CREP_Consta_Divers = value
            End Set
        End Property

        Public Shared Property CREP_Consta_Divers_SansCreation As List(Of C_CREP_Consta_Divers)
            Get
                Return _CREP_Consta_Divers
            End Get
            Set(ByVal value As List(Of C_CREP_Consta_Divers))
                _CREP_Consta_Divers = value
            End Set
        End Property

    End Class

End Namespace
