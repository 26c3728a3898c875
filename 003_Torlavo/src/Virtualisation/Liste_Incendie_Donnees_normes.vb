' Holds the fire-safety checkpoint catalogue as a shared array behind a creating accessor and a
' SansCreation accessor. Both return Nothing, and the Creer method leaves the array unassigned.
Namespace Virtualisation
Friend Class Liste_Incendie_Donnees_normes
    ''' <summary>
    ''' Public, Shared and writable, starting at 20000, the same starting count as the gas
    ''' catalogue.
    ''' </summary>
    Public Shared Nb_Pt_Controles As Integer = 20000
    Private Shared _Incendie_Donnees_normes() As C_Norme_PT
    Public Shared Sub Creer_Liste_Incendie_Donnees_normes()

    End Sub
    Public Shared Property Incendie_Donnees_normes() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property
    Public Shared Property Incendie_Donnees_normes_SansCreation() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property

End Class
End Namespace
