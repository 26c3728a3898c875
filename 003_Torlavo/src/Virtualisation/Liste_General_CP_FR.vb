' Holds a shared List of C_General_CP whose property, unlike the other list holders, has no
' creation step.
Namespace Virtualisation
Friend Class Liste_General_CP_FR

    ''' <summary>
    ''' Set once by Encrypt on a fixed literal when the class's shared fields are initialised.
    ''' </summary>
    Private Shared nom_bdd_cp As String = Encrypt("tempo_AppGen_FR_RDB_2023")
    Private Shared _General_CP As List(Of C_General_CP)


    Public Shared Sub Creer_General_CP()

    End Sub


    Public Shared Sub Sauver_Base_Ville_Specifique(ByVal __General_CP As List(Of C_General_CP))

    End Sub


    Public Shared Property General_CP As List(Of C_General_CP)
        Get
            Return _General_CP
        End Get
        Set(ByVal value As List(Of C_General_CP))
            _General_CP = value
        End Set
    End Property

End Class
End Namespace
