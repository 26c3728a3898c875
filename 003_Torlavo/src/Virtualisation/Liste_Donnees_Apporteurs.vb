' Holds company reference and name pairs as C_Donnees_Apporteurs in one shared list kept by
' Liste_Donnees_Apporteurs. Reading Donnees_Apporteurs creates the list when absent,
' Donnees_Apporteurs_SansCreation reads or sets the field without creating anything, and
' Creer_Donnees_Apporteurs resets it to empty.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_Donnees_Apporteurs

        Public Property Ref_Entreprise As String
        Public Property Nom_Entreprise As String

        Public Sub New()

        End Sub

        Public Sub New(ByVal __Ref_Entreprise As String, ByVal __Nom_Entreprise As String)

            Ref_Entreprise = __Ref_Entreprise
            Nom_Entreprise = __Nom_Entreprise

        End Sub

    End Class

    Friend Class Liste_Donnees_Apporteurs
        Private Shared _Donnees_Apporteurs As List(Of C_Donnees_Apporteurs)

        Public Sub New()

        End Sub

        Public Shared Property Donnees_Apporteurs As List(Of C_Donnees_Apporteurs)
            Get
                If _Donnees_Apporteurs Is Nothing Then
                    Creer_Donnees_Apporteurs()
                End If
                Return _Donnees_Apporteurs
            End Get
            Set(ByVal value As List(Of C_Donnees_Apporteurs))
                _Donnees_Apporteurs = value
            End Set
        End Property

        Public Shared Property Donnees_Apporteurs_SansCreation As List(Of C_Donnees_Apporteurs)
            Get
                Return _Donnees_Apporteurs
            End Get
            Set(ByVal value As List(Of C_Donnees_Apporteurs))
                _Donnees_Apporteurs = value
            End Set
        End Property

        ''' <summary>
        ''' Also called by the lazy getter above; called directly, it replaces the list rather than
        ''' clearing it, so entries added earlier are no longer reachable through the shared
        ''' properties.
        ''' </summary>
        Public Shared Sub Creer_Donnees_Apporteurs()

            _Donnees_Apporteurs = New List(Of C_Donnees_Apporteurs)

        End Sub

        ''' <summary>
        ''' Builds a new empty List(Of String) on each call, unrelated to the shared field.
        ''' </summary>
        Public Shared Function Function_Liste_vide() As List(Of String)

            Return New List(Of String)

        End Function

    End Class

End Namespace
