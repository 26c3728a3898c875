' Holds the gas standards catalogue as shared state: a checkpoint count, the selected standard and
' one checkpoint array. The Type_Norme_Definir methods and the Creer method leave these fields
' unchanged. Both accessors return Nothing.
Namespace Virtualisation
Friend Class Liste_Gaz_Donnees_normes

    Public Shared Nb_Pt_Controles As Integer = 20000

    ''' <summary>
    ''' Defaults to Norme_2013, which is value 0; no method here changes it.
    ''' </summary>
    Private Shared _Type_Norme As TypeNorme = TypeNorme.Norme_2013
    ''' <summary>
    ''' The values do not follow year order: Norme_2013 = 0, Norme_2010 = 1, Norme_2022 = 2. A test
    ''' such as _Type_Norme &gt; Norme_2010 is therefore true only for Norme_2022.
    ''' </summary>
    Friend Enum TypeNorme
        Norme_2022 = 2
        Norme_2013 = 0
        Norme_2010 = 1
    End Enum
    Public Shared Sub Type_Norme_Definir_2022()

    End Sub

    Public Shared Sub Type_Norme_Definir_2013()

    End Sub
    Public Shared Sub Type_Norme_Definir_2010()

    End Sub

    Private Shared _Gaz_Donnees_normes() As C_Norme_PT

    Public Shared Sub Creer_Liste_Gaz_Donnees_normes()

    End Sub
    Public Shared Property Gaz_Donnees_normes() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property
    Public Shared Property Gaz_Donnees_normes_SansCreation() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property

End Class
End Namespace
