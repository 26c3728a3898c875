Imports System.Collections.Generic

Namespace Virtualisation
''' <summary>
''' Keeps one shared List of C_Mold_Inspection_TypeAnalyse for the application domain.
''' </summary>
Class Liste_Mold_Inspection_TypeAnalyse

    ''' <summary>
    ''' Stays Nothing until one of the two setters assigns it; both properties read this one field.
    ''' </summary>
    Private Shared _Mold_Inspection_TypeAnalyse As List(Of C_Mold_Inspection_TypeAnalyse)

    Public Shared Sub Creer_Mold_Inspection_TypeAnalyse()

    End Sub

    Public Shared Property Mold_Inspection_TypeAnalyse() As List(Of C_Mold_Inspection_TypeAnalyse)

        Get
            Return _Mold_Inspection_TypeAnalyse
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_TypeAnalyse))
            _Mold_Inspection_TypeAnalyse = value
        End Set
    End Property

    ''' <summary>
    ''' Same backing field as Mold_Inspection_TypeAnalyse, so a list assigned through either
    ''' property is what the other returns.
    ''' </summary>
    Public Shared Property Mold_Inspection_TypeAnalyse_SansCreation() As List(Of C_Mold_Inspection_TypeAnalyse)
        Get
            Return _Mold_Inspection_TypeAnalyse
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_TypeAnalyse))
            _Mold_Inspection_TypeAnalyse = value
        End Set
    End Property

    End Class
End Namespace
