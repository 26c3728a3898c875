Imports System.Collections.Generic

Namespace Virtualisation
''' <summary>
''' Keeps one shared List of C_Mold_Inspection_MaterielType for the application domain.
''' </summary>
Class Liste_Mold_Inspection_MaterielType

    ''' <summary>
    ''' Nothing until a setter assigns a list; it is the only storage behind both properties.
    ''' </summary>
    Private Shared _Mold_Inspection_MaterielType As List(Of C_Mold_Inspection_MaterielType)

    Public Shared Sub Creer_Mold_Inspection_MaterielType()
    End Sub

    Public Shared Property Mold_Inspection_MaterielType() As List(Of C_Mold_Inspection_MaterielType)

        Get
            Return _Mold_Inspection_MaterielType
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_MaterielType))
            _Mold_Inspection_MaterielType = value
        End Set
    End Property

    ''' <summary>
    ''' Typed to the type list and backed by _Mold_Inspection_MaterielType, so it returns exactly
    ''' the instance that Mold_Inspection_MaterielType returns.
    ''' </summary>
    Public Shared Property Mold_Inspection_Materiel_SansCreation() As List(Of C_Mold_Inspection_MaterielType)
        Get
            Return _Mold_Inspection_MaterielType
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_MaterielType))
            _Mold_Inspection_MaterielType = value
        End Set
    End Property

  End Class
End Namespace
