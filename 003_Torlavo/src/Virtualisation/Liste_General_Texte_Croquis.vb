' Caches one shared list of C_General_Texte_Croquis from
' Liste_General_Elements.Lister_General_Texte_Croquis. General_Texte_Croquis loads it when still
' Nothing; General_Texte_Croquis_SansCreation shares the field but never loads it.
Namespace Virtualisation
Class Liste_General_Texte_Croquis
    Private Shared _General_Texte_Croquis As List(Of C_General_Texte_Croquis)

    Public Shared Sub Creer_Liste_General_Texte_Croquis()
        ' Writes through the property setter, so repeated calls replace the cache.
        General_Texte_Croquis = Liste_General_Elements.Lister_General_Texte_Croquis()
    End Sub

    Public Shared Property General_Texte_Croquis As List(Of C_General_Texte_Croquis)
        Get
            ' Only a Nothing field leads to a load; an assigned empty list is kept.
            If _General_Texte_Croquis Is Nothing Then Creer_Liste_General_Texte_Croquis()
            Return Liste_General_Texte_Croquis._General_Texte_Croquis
        End Get
        Set(value As List(Of C_General_Texte_Croquis))
            Liste_General_Texte_Croquis._General_Texte_Croquis = value
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing if no list has been loaded or set yet.
    ''' </summary>
    Public Shared Property General_Texte_Croquis_SansCreation As List(Of C_General_Texte_Croquis)
        Get
            Return Liste_General_Texte_Croquis._General_Texte_Croquis
        End Get
        Set(value As List(Of C_General_Texte_Croquis))
            Liste_General_Texte_Croquis._General_Texte_Croquis = value
        End Set
    End Property
End Class
End Namespace
