' Describes one checkbox entry as C_Donnees_Cases_a_cocher, with an id, a variable name and four
' plain public string fields, and keeps all entries in one shared list held by
' Liste_Donnees_Cases_a_cocher. The shared property creates that list on first read; the
' SansCreation property reads and writes the same field without creating it.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    ''' <summary>
    ''' Declares no constructor, so only the default parameterless one exists and every member
    ''' starts as Nothing until set, for example through an object initializer.
    ''' </summary>
    Friend Class C_Donnees_Cases_a_cocher
        Public Property caseid As String
        Public Property variable As String

        Public Variable_logiciel As String
        Public Variable_Rapport As String
        Public Variable_Initiale As String
        Public Variable_Image As String

    End Class

    Friend Class Liste_Donnees_Cases_a_cocher
        Private Shared _Donnees_Cases_a_cocher As List(Of C_Donnees_Cases_a_cocher)

        Public Sub New()

        End Sub

        Public Shared Sub Creer_Donnees_Cases_a_cocher()

            _Donnees_Cases_a_cocher = New List(Of C_Donnees_Cases_a_cocher)

        End Sub

        Public Shared Property Donnees_Cases_a_cocher As List(Of C_Donnees_Cases_a_cocher)
            Get
                If _Donnees_Cases_a_cocher Is Nothing Then
                    Creer_Donnees_Cases_a_cocher()
                End If
                Return _Donnees_Cases_a_cocher
            End Get
            Set(ByVal value As List(Of C_Donnees_Cases_a_cocher))
                _Donnees_Cases_a_cocher = value
            End Set
        End Property

        Public Shared Property Donnees_Cases_a_cocher_SansCreation As List(Of C_Donnees_Cases_a_cocher)
            Get
                Return _Donnees_Cases_a_cocher
            End Get
            Set(ByVal value As List(Of C_Donnees_Cases_a_cocher))
                _Donnees_Cases_a_cocher = value
            End Set
        End Property

    End Class

End Namespace
