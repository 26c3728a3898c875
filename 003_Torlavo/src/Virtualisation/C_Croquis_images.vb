' Holds one image with its numeric id, name, label and a type value, as a mutable record that
' Liste_Croquis_images collects and searches by type. The four-argument constructor fills every
' field except the type, so PicType has to be set through its property afterwards.
Namespace Virtualisation

Class C_Croquis_images
    Private _PicId As Integer
    Private _Pic As Bitmap
    Private _PicName As String
    Private _PicLabel As String
    ''' <summary>
    ''' Neither constructor assigns this field, so it keeps the enum's default value until PicType
    ''' is set, and Liste_Croquis_images.Nom_Images_Croquis_Images matches images on it.
    ''' </summary>
    Private _PicType As C_Croquis_images_Type

    Sub New()

    End Sub
    Sub New(__PicId As Integer, __pic As Bitmap, __PicName As String, __PicLabel As String)
        _PicId = __PicId
        _Pic = __pic
        _PicName = __PicName
        _PicLabel = __PicLabel
    End Sub


    Public Property PicId As Integer
        Get
            Return _PicId
        End Get
        Set(value As Integer)
            _PicId = value
        End Set
    End Property
    Public Property Pic As Bitmap
        Get
            Return _Pic
        End Get
        Set(value As Bitmap)
            _Pic = value
        End Set
    End Property
    Public Property PicName As String
        Get
            Return _PicName
        End Get
        Set(value As String)
            _PicName = value
        End Set
    End Property
    Public Property PicType As C_Croquis_images_Type
        Get
            Return _PicType
        End Get
        Set(value As C_Croquis_images_Type)
            _PicType = value
        End Set
    End Property
    Public Property PicLabel As String
        Get
            Return _PicLabel
        End Get
        Set(value As String)
            _PicLabel = value
        End Set
    End Property
End Class
End Namespace
