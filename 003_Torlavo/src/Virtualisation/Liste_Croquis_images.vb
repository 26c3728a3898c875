' Keeps one process-wide list of C_Croquis_images in a shared field. Creer_Croquis_Images must run
' before Nom_Images_Croquis_Images, which iterates the list without a null check. Saving skips a
' list that is still Nothing.
Namespace Virtualisation

Class Liste_Croquis_images
    
    Private Shared _Croquis_Images As List(Of C_Croquis_images)

    Public Shared Sub Creer_Croquis_Images(re_initialiser As Boolean)
        ' True discards the current list, so the next line starts a new empty one; False keeps the
        ' existing images.
        If re_initialiser = True Then _Croquis_Images = Nothing
        If _Croquis_Images Is Nothing Then _Croquis_Images = New List(Of C_Croquis_images)
    End Sub
    Public Shared Function Nom_Images_Croquis_Images(Type_image As C_Croquis_images_Type) As String
        Dim result As String = ""

        For Each Picture In Liste_Croquis_images.Croquis_Images
            ' The loop has no Exit For, so when several images share a type, the last match's name
            ' wins; with no match the result stays an empty string.
            If Picture.PicType = Type_image Then
                result = Picture.PicName
            End If
        Next
        Return result
    End Function
    Public Shared Sub Enregistrement_Croquis_Images()
        If _Croquis_Images IsNot Nothing Then
            For Each Enreg In _Croquis_Images
                DAO_Enregistrement.Ajouter_Enregistrement_Croquis_Images(Enreg)
            Next
        End If
    End Sub
    Public Shared Property Croquis_Images As List(Of C_Croquis_images)
        Get
            Return Liste_Croquis_images._Croquis_Images
        End Get
        Set(Value As List(Of C_Croquis_images))
            Liste_Croquis_images._Croquis_Images = Value
        End Set
    End Property


End Class
End Namespace
