Namespace Virtualisation
''' <summary>
''' Keeps one list of C_Mold_Inspection_Photo objects that is shared across the program and reached
''' through two shared properties; it is Nothing until a caller assigns a list.
''' </summary>
Class Liste_Mold_Inspection_Photo

    ''' <summary>
    ''' Shared, so each caller reads and replaces this same instance.
    ''' </summary>
    Private Shared _Mold_Inspection_Photo As List(Of C_Mold_Inspection_Photo)

    Public Shared Sub Creer_Mold_Inspection_Photo()

    End Sub

    Public Shared Property Mold_Inspection_Photo() As List(Of C_Mold_Inspection_Photo)
        Get
            ' Returns the stored reference itself, so items added to the returned list are seen
            ' through both properties.
            Return _Mold_Inspection_Photo
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_Photo))
            ' Stores the reference without copying items; assigning Nothing makes both properties
            ' return Nothing.
            _Mold_Inspection_Photo = value
        End Set
    End Property

    ''' <summary>
    ''' This property reads and writes _Mold_Inspection_Photo, so both properties
    ''' hold the same list.
    ''' </summary>
    Public Shared Property Mold_Inspection_Photo_SansCreation As List(Of C_Mold_Inspection_Photo)
        Get
            Return _Mold_Inspection_Photo
        End Get
        Set(ByVal value As List(Of C_Mold_Inspection_Photo))
            _Mold_Inspection_Photo = value
        End Set
    End Property
End Class
End Namespace
