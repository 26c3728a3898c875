Imports System.Collections.Generic

Namespace Virtualisation
''' <summary>
''' Keeps one shared List of C_Mold_Inspection_Composants for the application domain.
''' </summary>
Class Liste_Mold_Inspection_Composants

    ''' <summary>
    ''' Nothing until a setter assigns a list; both properties below read and write this one field.
    ''' </summary>
    Private Shared _Mold_Inspection_Composants As List(Of C_Mold_Inspection_Composants)

    Public Shared Sub Creer_Mold_Inspection_Composants()
    End Sub

    Public Shared Property Mold_Inspection_Composants() As List(Of C_Mold_Inspection_Composants)
        Get
            Return _Mold_Inspection_Composants
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_Composants))
            _Mold_Inspection_Composants = value
        End Set
    End Property

    ''' <summary>
    ''' Shares the backing field with Mold_Inspection_Composants, so assigning here replaces the
    ''' list that property returns, and the reverse.
    ''' </summary>
    Public Shared Property Mold_Inspection_Composants_SansCreation() As List(Of C_Mold_Inspection_Composants)
        Get
            Return _Mold_Inspection_Composants
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_Composants))
            _Mold_Inspection_Composants = value
        End Set
    End Property

  End Class
End Namespace
