' Keeps one application-wide list of C_Mdl_Dev_Interne_Photo items in a shared field, which two
' public properties read and replace. Nothing here creates that list, so it stays Nothing until a
' caller assigns one.
Imports System.Windows.Forms

Namespace Virtualisation

Class Liste_MdlDevInterne_0_Photo

    Private Shared _MdlDevInterne_0_Photo As List(Of C_Mdl_Dev_Interne_Photo)

    ''' <summary>
    ''' This method has no body, so calling it leaves the shared list as it was, whether that is
    ''' Nothing or an assigned list.
    ''' </summary>
    Public Shared Sub Creer_MdlDevInterne_0_Photo()

    End Sub

    Public Shared Property MdlDevInterne_0_Photo() As List(Of C_Mdl_Dev_Interne_Photo)
        Get
            Return _MdlDevInterne_0_Photo
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_Photo))
            _MdlDevInterne_0_Photo = value
        End Set
    End Property

    ' Propriété sans création automatique.
    Public Shared Property MdlDevInterne_0_Photo_SansCreation() As List(Of C_Mdl_Dev_Interne_Photo)
        Get
            Return _MdlDevInterne_0_Photo
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_Photo))
            _MdlDevInterne_0_Photo = value
        End Set
    End Property


End Class
End Namespace
