Imports System.Collections.Generic

Namespace Virtualisation
''' <summary>
''' Keeps one shared List of C_Mold_Inspection_Materiel for the application domain.
''' </summary>
Class Liste_Mold_Inspection_Materiel

    ''' <summary>
    ''' Nothing until one of the two setters assigns it; both properties use this single field.
    ''' </summary>
    Private Shared _Mold_Inspection_Materiel As List(Of C_Mold_Inspection_Materiel)

    Public Shared Sub Creer_Mold_Inspection_Materiel()
    End Sub

    Public Shared Property Mold_Inspection_Materiel() As List(Of C_Mold_Inspection_Materiel)
        Get
            Return _Mold_Inspection_Materiel
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_Materiel))
            _Mold_Inspection_Materiel = value
        End Set
    End Property

    ''' <summary>
    ''' Same field as Mold_Inspection_Materiel, so both properties always return the same instance.
    ''' </summary>
    Public Shared Property Mold_Inspection_Materiel_SansCreation() As List(Of C_Mold_Inspection_Materiel)
        Get
            Return _Mold_Inspection_Materiel
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_Materiel))
            _Mold_Inspection_Materiel = value
        End Set
    End Property

  End Class
End Namespace
