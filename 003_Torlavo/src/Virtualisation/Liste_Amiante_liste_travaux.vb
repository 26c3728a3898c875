' Keeps a process-wide list of asbestos work items, with a creating accessor and a SansCreation
' accessor; both getters return Nothing, and neither getter nor Creer_Liste_Amiante_liste_travaux
' assigns the shared field.
Namespace Virtualisation
Friend Class Liste_Amiante_liste_travaux
    Private Shared _Amiante_Liste_Amiante_liste_travaux As List(Of C_Amiante_liste_travaux)
    Public Shared Sub Creer_Liste_Amiante_liste_travaux()

    End Sub
    Public Shared Property Amiante_liste_travaux() As List(Of C_Amiante_liste_travaux)
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of C_Amiante_liste_travaux))
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing just like the creating accessor, so callers get Nothing from either
    ''' accessor.
    ''' </summary>
    Public Shared Property Amiante_Liste_Amiante_liste_travaux_SansCreation() As List(Of C_Amiante_liste_travaux)
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of C_Amiante_liste_travaux))
        End Set
    End Property

End Class

End Namespace
