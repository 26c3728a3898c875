' Keeps a process-wide list of inspection photo entries behind a creating accessor and a
' SansCreation accessor. Both return Nothing, and the Creer method leaves the shared list
' unassigned.
Namespace Virtualisation
Friend Class Liste_Home_Inspection_Hin_Photo
    Private Shared _Home_Inspection_Hin_Photo As List(Of C_Home_Inspection_Hin_Photo)
    Public Shared Sub Creer_Home_Inspection_Hin_Photo()

    End Sub
    Public Shared Property Home_Inspection_Hin_Photo() As List(Of C_Home_Inspection_Hin_Photo)
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of C_Home_Inspection_Hin_Photo))
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing exactly like the creating accessor, so the two accessors give callers the
    ''' same result.
    ''' </summary>
    Public Shared Property Home_Inspection_Hin_Photo_SansCreation() As List(Of C_Home_Inspection_Hin_Photo)
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of C_Home_Inspection_Hin_Photo))
        End Set
    End Property

End Class
End Namespace
