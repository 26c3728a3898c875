Imports System.Collections.Generic

Namespace Virtualisation
''' <summary>
''' Keeps one shared List of C_Mold_Inspection_MaterielBrand for the application domain.
''' </summary>
Class Liste_Mold_Inspection_MaterielBrand

    ''' <summary>
    ''' Stays Nothing until a setter assigns a list; reading earlier returns Nothing.
    ''' </summary>
    Private Shared _Mold_Inspection_MaterielBrand As List(Of C_Mold_Inspection_MaterielBrand)

    Public Shared Sub Creer_Mold_Inspection_MaterielBrand()
    End Sub

    Public Shared Property Mold_Inspection_MaterielBrand() As List(Of C_Mold_Inspection_MaterielBrand)
        Get
            Return _Mold_Inspection_MaterielBrand
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_MaterielBrand))
            _Mold_Inspection_MaterielBrand = value
        End Set
    End Property

    ''' <summary>
    ''' Despite its name, this property is typed to the brand list and shares
    ''' _Mold_Inspection_MaterielBrand with Mold_Inspection_MaterielBrand, so either setter replaces
    ''' the list both return.
    ''' </summary>
    Public Shared Property Mold_Inspection_Materiel_SansCreation() As List(Of C_Mold_Inspection_MaterielBrand)
        Get
            Return _Mold_Inspection_MaterielBrand
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_MaterielBrand))
            _Mold_Inspection_MaterielBrand = value
        End Set
    End Property

  End Class
End Namespace
