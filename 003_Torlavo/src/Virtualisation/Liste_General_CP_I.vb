' Holds a shared list of C_General_CP records behind one read/write property, next to a shared
' text-file name of its own.
Namespace Virtualisation
Class Liste_General_CP_I

    Private Shared nom_bdd_cp As String = "ENEDIS-GRDF_ADRESSE_CP.txt"

    Private Shared _General_CP As List(Of C_General_CP)

    Public Shared Sub Creer_General_CP()

    End Sub

    Public Shared Sub Sauver_Base_Ville_Specifique(__General_CP As List(Of C_General_CP))

    End Sub

    ''' <summary>
    ''' Returns the stored list itself, so changes made through it are seen by every caller.
    ''' </summary>
    Public Shared Property General_CP() As List(Of C_General_CP)
        Get
            Return _General_CP
        End Get
        Set(value As List(Of C_General_CP))
            _General_CP = value
        End Set
    End Property

End Class
End Namespace
