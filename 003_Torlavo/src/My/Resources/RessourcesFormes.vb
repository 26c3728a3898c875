Namespace My.Resources
''' <summary>
''' The buttons' pictures of the windows (RessourcesFormes): entries of My.Resources
''' (blank placeholders).
''' </summary>
Friend Module RessourcesFormes
    Private Function Image(ByVal _Nom As String) As System.Drawing.Bitmap
        Return CType(Resources.ResourceManager.GetObject(_Nom), System.Drawing.Bitmap)
    End Function
    Friend ReadOnly Property Valider As System.Drawing.Bitmap
        Get
            Return Image("Valider")
        End Get
    End Property
    Friend ReadOnly Property Delete As System.Drawing.Bitmap
        Get
            Return Image("Delete")
        End Get
    End Property
    Friend ReadOnly Property Restaurer As System.Drawing.Bitmap
        Get
            Return Image("Restaurer")
        End Get
    End Property
    Friend ReadOnly Property Afficher_Parametres_actuels_de_l_etat_courant_plus As System.Drawing.Bitmap
        Get
            Return Image("Afficher_Parametres_actuels_de_l_etat_courant_plus")
        End Get
    End Property
End Module
End Namespace
