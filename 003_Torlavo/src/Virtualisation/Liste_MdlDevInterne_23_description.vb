' Keeps one application-wide list of C_Mdl_Dev_Interne_description items in a shared field. Both
' public properties return and replace that same reference, which stays Nothing until a caller
' assigns a list.
Imports System.Windows.Forms

Namespace Virtualisation

Class Liste_MdlDevInterne_23_description

    Private Shared _MdlDevInterne_23_description As List(Of C_Mdl_Dev_Interne_description)

    Public Shared Sub Creer_MdlDevInterne_23_description()

    End Sub

    ''' <summary>
    ''' The runtime calls this once, before any shared member is first used.
    ''' Creer_MdlDevInterne_23_description has no body, so the field is still Nothing afterwards.
    ''' </summary>
    Shared Sub New()

        Creer_MdlDevInterne_23_description()

    End Sub

    Public Shared Property MdlDevInterne_23_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_23_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_23_description = value
        End Set
    End Property

    ' Propriété sans création automatique.
    Public Shared Property MdlDevInterne_23_description_SansCreation() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_23_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_23_description = value
        End Set
    End Property


End Class
End Namespace
